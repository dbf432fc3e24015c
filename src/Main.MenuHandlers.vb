' Implements the main form's menu and button handlers for a serially connected Scuba instrument,
' plus the shared error routine and the routine that saves or shows files fetched from it. Most
' handlers build a '|'-separated command string in commandsToExecute and send only its first
' segment through SendSerialData, leaving the rest of the string in the field. File fetching runs
' through stringOfFilesToGet: a handler sends "getfile" for the first name, and each call to
' WriteFile stores or shows one file, then requests the next name until the list is empty. Every
' error path funnels into HandleError, whose integer level selects trace, message box, application
' log or closing the form.
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.Permissions

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Trace sink used by HandleError for every reported error or read, whatever the error level.
    ''' </summary>
    Public myListener As New System.Diagnostics.DefaultTraceListener
    ''' <summary>
    ''' Error levels compared with &gt;= in HandleError, so each higher value includes the lower
    ''' actions: 1 shows a box, 2 also writes a log entry, 4 writes the full exception instead, and
    ''' 8 also closes the form.
    ''' </summary>
    Public LOGASQUIT As Integer = 8
    Public LOGASEXC As Integer = 4
    Public LOGASEVENT As Integer = 2
    Public SHOWMSG As Integer = 1
    Public TRACEONLY As Integer = 0
    Public DATADELIMITER As Char = ","c
    Public gettingLogFilesForSetup As Boolean = False
    Dim gotResponseFromDebug As Boolean = False
    Dim DebugCOM As Boolean = False
    Dim powerDownGPS As Boolean = False
    Public lastdir As String = ""
    Dim errorNotShown As UInt16 = 0
    Private WithEvents initTimeoutTimer As System.Windows.Forms.Timer
    Private WithEvents gpsTimeoutTimer As System.Windows.Forms.Timer
    Dim FormClosingBool As Boolean = False   ' used for close event, for when restart
    Dim gpsStatusChanged As Boolean = False
    Public captureIsOn As Boolean = False
    Dim programmingMode As Boolean = False
    Dim showDC As Boolean = False
    Dim fromPortSelection As Boolean = False
    Public fromBT As String = ""
    Public usingBT As Integer = 0
    Dim btName As String = ""
    Public rxBTName As String = ""
    Public settingSNs As Boolean = False
    Public tapWaterSetupReady As Boolean = False
    Dim paramMin As Double
    Dim paramMax As Double
    Dim restartNextTime As Boolean = False
    ''' <summary>
    ''' Holds a '|'-separated command chain; the handlers in this file send only the text before the
    ''' first '|' and leave the whole chain stored here.
    ''' </summary>
    Public commandsToExecute As String = ""
    ''' <summary>
    ''' Both arrays start with a single "*" element rather than empty.
    ''' </summary>
    Public params() As String = {"*"}
    Public sensors() As String = {"*"}
    Public hasDepthSensor As Boolean = False
    Public enableCTTimer As Boolean = True
    Dim PortsString() As String = {"*"}
    Dim currentPort As String = "nextport"
    Dim gpsCurrentPort As String = "nextport"
    Dim triedToOpenOnceAlready As Boolean = False
    Dim parametersChanged As Boolean = True  ' first pass, always to be changed
    Public shouldShowBP As Boolean = False
    Public loggingInterval As String = "1"
    Dim commaForDecimal As Boolean = False
    Dim clearScreenTimeout As Boolean = False
    Dim clearedScreenBefore As Boolean = False
    Public ProdVer As String = "0.0.0.0"
    Dim DebugMode As Boolean = False
    Dim portOpenCount As Integer = 0
    Dim versionReply As String = ""
    Public timeToDisplay As String = ""
    Dim DropDownItem1 As ToolStripMenuItem
    Dim TextBoxToAdd As TextBox
    Dim TextBoxLabelToAdd As Label

    ' ************************** Process Receive Text Variables *************
    '***********************************************************************
    Public numberOfSensorParams As Integer = 0
    Public mantaDate As String = "00/00/00"
    Public mantaTime As String = "00:00:00"
    ''' <summary>
    ''' Persistent settings; ScrollInterval and exportFolderLocation are read and written by the
    ''' handlers below, and Restart2 saves them before relaunching.
    ''' </summary>
    Public savedSettings As New MantaSettingsFile ' object to hold settings that need to be saved
    Public WithEvents mantaPort As New IO.Ports.SerialPort
    Public WithEvents gpsPort As New IO.Ports.SerialPort
    ''' <summary>
    ''' Latches after the first failure inside HandleError so that its fallback message box appears
    ''' only once per run.
    ''' </summary>
    Dim showedHandleErrorError As Boolean = False

    ' ************************** Process Receive Text Variables *************
    '***********************************************************************
    Dim fillAverageWithFirstValue As Integer = 0

    Public logFileName As String = ""
    ''' <summary>
    ''' Name under which the file currently being received is saved; WriteFile advances it to the
    ''' next requested name.
    ''' </summary>
    Public savedFileName As String = ""

    Dim heightNormal As Integer = 600
    Dim widthNormal As Integer = 800
    Dim heightVertical As Integer = 380
    Dim widthVertical As Integer = 240
    Public mantaInitialized As Boolean = False
    Dim circStatusIsPresent As Boolean = False  ' might want to modify this when we know more about the status of the ext. brd
    Public canLogInSeconds As Boolean = False
    Dim loggingIsOn As Boolean = False
    Dim circulatorIsOn As Boolean = False

    Dim fileFormShowing As Boolean = False
    ''' <summary>
    ''' WriteFile opens a ViewFile window only while this is False; when it is True, viewed data
    ''' goes down the write-to-file branch.
    ''' </summary>
    Public viewFileFormShowing As Boolean = False
    Dim newMantaLogFormShowing As Boolean = False
    Public sensorInfoFormShowing As Boolean = False
    Dim commandPromptShowing As Boolean = False
    Dim calibrationFormShowing As Boolean = False
    Dim customParamFormShowing As Boolean = False
    Dim gpsActive As Boolean = False
    Dim bpFormShowing As Boolean = False
    Dim displayIsChanged As Boolean = False
    ''' <summary>
    ''' Cleared by WriteFile once the last file in the request list has been handled.
    ''' </summary>
    Public receivingFiles As Boolean = False
    Public viewingFiles As Boolean = False

    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ScrollIntervalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollIntervalCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomScroll As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button

    ''' <summary>
    ''' Handles one received file: fileStr is its contents, and the file's name is the first
    ''' space-separated entry in stringOfFilesToGet. For example, with "a.log b.log" it saves a.log,
    ''' shortens the list to "b.log", sets savedFileName and sends "getfile b.log". The next call
    ''' finds no space, saves b.log, clears the list, restores scrolling if the file form is closed,
    ''' and reports completion unless only viewing.
    ''' </summary>
    Public Sub WriteFile(ByVal fileStr As String)
        Try
            Dim viewForm As ViewFile
            Dim fileName As String
            ' A Nothing list means no transfer is pending, so the data is dropped.
            If stringOfFilesToGet = Nothing Then
                Exit Sub
            End If

            If (stringOfFilesToGet.Length > 0) Then
                stringOfFilesToGet = stringOfFilesToGet.Trim()
            End If
            If (stringOfFilesToGet.Length > 0) Then
                Dim logFile As String = "" ' get the first file name
                fileName = savedFileName
                If stringOfFilesToGet.IndexOf(" ") <> -1 Then
                    logFile = stringOfFilesToGet.Substring(0, stringOfFilesToGet.IndexOf(" "))
                Else
                    logFile = stringOfFilesToGet
                End If
                logFile = logFile.Trim()

                ' A name carrying a line feed loses its first character.
                If logFile.IndexOf(Chr(10)) <> -1 Then
                    logFile = logFile.Substring(1)
                End If

                ' write to the current file
                If savedSettings.exportFolderLocation <> Nothing Then
                    If savedSettings.exportFolderLocation.Length > 0 Then
                        fileName = Path.Combine(savedSettings.exportFolderLocation, savedFileName)
                    End If
                End If
                ' The name becomes the first line of the written or viewed text.
                fileStr = logFile & vbCrLf & fileStr
                ' An existing file of that name is deleted, so the write replaces it rather than
                ' appending. Viewing leaves it alone.
                If File.Exists(fileName) And Not viewingFiles Then
                    File.Delete(fileName)
                End If
                If viewingFiles And Not viewFileFormShowing Then
                    viewForm = New ViewFile
                    viewForm.CreateControl()
                    viewForm.Visible = True
                    viewForm.Text = "Viewing " & logFile

                    ' cut off the old file dump if #DATA tag is present
                    fileStr = fileStr.Substring(fileStr.IndexOf(Chr(13)) + 1)
                    If fileStr.IndexOf("#DATA") <> -1 Then
                        fileStr = fileStr.Substring(fileStr.IndexOf(Chr(13)) + 1)
                    End If
                    viewForm.FillListView(fileStr)
                    viewForm.Show()
                Else
                    ' StreamWriter(path) creates or overwrites the file, so the same name is
                    ' replaced even when the delete above was skipped.
                    myWriter = New StreamWriter(fileName)
                    myWriter.Write(fileStr)
                    myWriter.Flush()
                    myWriter.Close()
                End If

                ' handles seperate files
                If stringOfFilesToGet.Length <> 0 And stringOfFilesToGet.IndexOf(" ") <> -1 Then
                    stringOfFilesToGet = stringOfFilesToGet.Substring(stringOfFilesToGet.IndexOf(" ") + 1)
                    If stringOfFilesToGet.IndexOf(" ") <> -1 Then
                        savedFileName = stringOfFilesToGet.Substring(0, stringOfFilesToGet.IndexOf(" "))
                        SendSerialData("getfile " & stringOfFilesToGet.Substring(0, stringOfFilesToGet.IndexOf(" ")))
                    Else
                        savedFileName = stringOfFilesToGet

                        SendSerialData("getfile " & stringOfFilesToGet)
                    End If
                Else
                    ' Last file: the list is reset to empty, so later calls stop at the length
                    ' check instead of the Nothing check.
                    stringOfFilesToGet = ""
                    FileForm.SetFileLabel()
                    receivingFiles = False

                    If Not fileFormShowing Then
                        commandsToExecute = "scroll -on"
                        SendSerialData(commandsToExecute)
                    End If
                    If Not viewingFiles Then
                        MessageBox.Show("All Files Written", "")
                    End If
                End If
            End If

        Catch ex As Exception 'just catch and exit
            ' Failures are only traced (level 0), so a bad transfer shows no box and the remaining
            ' names are not requested.
            Me.HandleError(ex.Message, ex, TRACEONLY)
            fileStr = ""

        End Try
    End Sub
    ''' <summary>
    ''' Reports an error at the given level. An exception whose message is exactly "No Error" is
    ''' logged as a "Read:" line, which lets callers trace incoming data through the same path. In
    ''' DebugMode the same text is appended to errorLog.txt under the common documents folder.
    ''' Example: level LOGASEVENT (2) traces, shows a message box and writes one log entry with the
    ''' message only.
    ''' </summary>
    Public Sub HandleError(ByVal source As String, ByVal exc As Exception, ByVal errorType As Integer)
        Dim errorLogWriter As StreamWriter
        Try
            myListener.IndentLevel += 1
            If exc.Message = "No Error" Then
                myListener.WriteLine("Read: " & source & vbCrLf)
            Else
                myListener.WriteLine(source & " Error: " & exc.Message & vbCrLf & exc.StackTrace)
            End If
            myListener.IndentLevel -= 1

            If DebugMode Then
                ' Create a writer and open the file:
                errorLogWriter = File.AppendText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments), "errorLog.txt"))
                Try
                    If exc.Message = "No Error" Then
                        errorLogWriter.WriteLine("Read: " & source & vbCrLf)
                    Else
                        errorLogWriter.WriteLine(source & " Error: " & exc.Message & vbCrLf & exc.StackTrace)
                    End If

                    ' Close the stream:
                    errorLogWriter.Close()
                Finally
                    ' Runs after the explicit Close as well; disposing an already closed writer
                    ' has no further effect.
                    If Not errorLogWriter Is Nothing Then
                        errorLogWriter.Dispose()
                    End If
                End Try
            End If
            If errorType >= Me.SHOWMSG Then
                MsgBox(source & " Error: " & exc.Message & vbCrLf & exc.StackTrace)
                ' LOGASEXC and above write the whole exception, so the ElseIf keeps levels 4 to 7
                ' from also writing a plain entry.
                If errorType >= Me.LOGASEXC Then
                    My.Application.Log.WriteException(exc)
                ElseIf errorType >= Me.LOGASEVENT Then
                    My.Application.Log.WriteEntry(exc.Message)
                End If
                If errorType >= Me.LOGASQUIT Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            If Not showedHandleErrorError Then
                showedHandleErrorError = True
                MessageBox.Show("Another process has locked a file in use by this software, or out of memory")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Both calibration menu items forward to the same Calibrate_Click handler with the original
    ''' sender.
    ''' </summary>
    Private Sub PHToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Calibrate_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Calibrate_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Empties both list views together, since ListView2 mirrors ListView1's layout.
    ''' </summary>
    Private Sub ClearScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearScreen.Click
        ListView1.Items.Clear()
        ListView2.Items.Clear()

    End Sub

    ''' <summary>
    ''' Sets timer intervals in milliseconds (6000, 1500, 2000, 2000, 5000); only initTimeoutTimer
    ''' is started in this file, by Button2.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        initTimeoutTimer = New System.Windows.Forms.Timer()
        initTimeoutTimer.Interval = 6000

        halfsecondTimer = New System.Windows.Forms.Timer()
        halfsecondTimer.Interval = 1500
        comTimeoutTimer = New System.Windows.Forms.Timer()
        comTimeoutTimer.Interval = 2000
        gpsTimeoutTimer = New System.Windows.Forms.Timer()
        gpsTimeoutTimer.Interval = 2000
        keepAliveTimer = New System.Windows.Forms.Timer()
        keepAliveTimer.Interval = 5000


    End Sub
    ''' <summary>
    ''' Toggles instrument logging and relabels the menu item in French or English. A sender equal
    ''' to the string "Nothing" forces logging off on the device without changing loggingIsOn. When
    ''' turning on, only "scroll -off" is sent, and the log, wconfig and scroll steps stay in
    ''' commandsToExecute.
    ''' </summary>
    Private Sub Logging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Logging.Click

        If Not sender.Equals("Nothing") Then
            If Not loggingIsOn Then
                loggingIsOn = True
                ' Only the exact culture name "fr-FR" selects French; other French cultures get
                ' the English text.
                If Thread.CurrentThread.CurrentUICulture.Name = "fr-FR" Then
                    Logging.Text = "Enreg. Scuba est ON"
                Else
                    Logging.Text = "Scuba Logging is ON"
                End If
                commandsToExecute = "scroll -off|log -on -f " & logFileName & "|wconfig|scroll -on -t " & savedSettings.ScrollInterval.ToString()
                SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
            Else
                loggingIsOn = False
                If Thread.CurrentThread.CurrentUICulture.Name = "fr-FR" Then
                    Logging.Text = "Enreg. Scuba est OFF"
                Else
                    Logging.Text = "Scuba Logging is OFF"
                End If
                commandsToExecute = "scroll -off|log -off|wconfig|scroll -on -t " & savedSettings.ScrollInterval.ToString()
                SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))

            End If
        Else
            If Thread.CurrentThread.CurrentUICulture.Name = "fr-FR" Then
                Logging.Text = "Enreg. Scuba est OFF"
            Else
                Logging.Text = "Scuba Logging is OFF"
            End If
            commandsToExecute = "log -off"
            SendSerialData(commandsToExecute)
        End If
    End Sub

    ''' <summary>
    ''' Asks for the calibration log alone; setting viewingFiles makes WriteFile open it in a
    ''' ViewFile window instead of saving it.
    ''' </summary>
    Private Sub CalRecordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalRecordToolStripMenuItem.Click
        If TestMantaConnected(True) Then
            stringOfFilesToGet = "cal.log"
            savedFileName = stringOfFilesToGet
            SendSerialData("getfile " & stringOfFilesToGet)
            receivingFiles = True
            viewingFiles = True
        End If
    End Sub
    ''' <summary>
    ''' Lists the partner device names stored under the current user's Windows CE Services registry
    ''' key as one comma-separated string. PortsString is blanked first; the loop does not fill it.
    ''' If the key does not exist, OpenSubKey returns Nothing and the exception lands in the catch
    ''' below as a "Transfer Error".
    ''' </summary>
    Private Sub CopyPDAFilesToPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyPDAFilesToPC.Click

        Try
            Dim partnerKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MICROSOFT\WINDOWS CE SERVICES\PARTNERS", False)
            Dim displayName As String = ""
            Array.Clear(PortsString, 0, PortsString.Length)
            For Each partnerNum As String In partnerKey.GetSubKeyNames()
                Dim pcXXKey As RegistryKey = partnerKey.OpenSubKey(partnerNum, False)
                For Each itemInKey As String In pcXXKey.GetValueNames()
                    If itemInKey.IndexOf("DisplayName") <> -1 Then
                        ' Each matching value is followed by a comma, so a single partner shows as
                        ' "Name,".
                        displayName = displayName + (pcXXKey.GetValue(itemInKey) + ",")
                    End If
                Next
                pcXXKey.Close()
            Next
            partnerKey.Close()
            MessageBox.Show("Found " & displayName)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Transfer Error")
        End Try
    End Sub

    ''' <summary>
    ''' Flips the circulator by sending the opposite command. The flag changes only after
    ''' SendSerialData returns, so a throwing send leaves it as it was.
    ''' </summary>
    Private Sub TurnCirculatorOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TurnCirculatorOn.Click
        Try
            If circulatorIsOn Then
                commandsToExecute = "circ -off"
                SendSerialData("circ -off")
                circulatorIsOn = False
            Else
                commandsToExecute = "circ -on"
                SendSerialData("circ -on")
                circulatorIsOn = True
            End If
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, Me.LOGASEVENT)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the instrument clock from the DateTimeSet dialog after ProceedWithLoggingChange agrees.
    ''' OK and Yes both apply the time; Yes also shows an auto-closing synch message. With 14, 05,
    ''' 09 entered, "time 14 05 09" is sent first, and the date and wconfig steps stay queued in
    ''' commandsToExecute.
    ''' </summary>
    Private Sub SetMantaTimeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMantaTimeToolStripMenuItem.Click

        If TestMantaConnected(True) Then
            Try
                If ProceedWithLoggingChange() Then
                    Dim answer As DialogResult = DateTimeSet.ShowDialog()
                    If answer = Windows.Forms.DialogResult.OK Or answer = Windows.Forms.DialogResult.Yes Then
                        commandsToExecute = "time " & DateTimeSet.Hour.Text & " " & _
                                            DateTimeSet.Minute.Text & " " & _
                                            DateTimeSet.Second.Text & _
                                            "|date " & DateTimeSet.Year.Text & " " & DateTimeSet.Month.Text & " " & _
                                            DateTimeSet.Day.Text & _
                                            "|wconfig"
                        SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                        If answer = Windows.Forms.DialogResult.Yes Then
                            CustomMessageBox.autoClose = True
                            CustomMessageBox.Line1 = "Scuba was synched to PC"
                            CustomMessageBox.Line2 = ""
                            CustomMessageBox.Show()
                        End If
                    End If
                End If
            Catch ex As Exception
                Me.HandleError(Me.Name, ex, Me.LOGASEVENT)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Takes the number before the first space in the clicked item's text, so "15 seconds" gives
    ''' 15. A parse failure exits before any check marks change and before scrolling is turned back
    ''' on.
    ''' </summary>
    Private Sub ScrollInterval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrollInterval1.Click, ScrollInterval2.Click, ScrollInterval5.Click, ScrollInterval10.Click, ScrollInterval15.Click, ScrollInterval30.Click, ScrollInterval60.Click
        Dim clickedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Try
            ' Convert.ToUInt16 throws for negative values or values above 65535, which leads to
            ' that early exit.
            savedSettings.ScrollInterval = Convert.ToUInt16(clickedItem.Text.Substring(0, clickedItem.Text.IndexOf(" ")))

            ' uncheck all
            For Each itm As ToolStripMenuItem In ScrollIntervalToolStripMenuItem.DropDown.Items
                itm.Checked = False
            Next

            ' check this one
            clickedItem.Checked = True
        Catch
            Exit Sub
        End Try

        TurnOnScrolling()
    End Sub

    Private Sub CustomScroll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CustomScroll.Text = ""
    End Sub

    ''' <summary>
    ''' On Enter, the typed number becomes the scroll interval, the box gains a " second"/" seconds"
    ''' suffix, and the menu closes. Text that already contains "sec", such as the box after a first
    ''' Enter, is not parsed again, so pressing Enter twice does not fail.
    ''' </summary>
    Private Sub CustomScroll_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustomScroll.KeyUp
        If e.KeyValue = Keys.Enter Then
            If CustomScroll.Text.Length > 0 And CustomScroll.Text.IndexOf("sec") = -1 Then
                Try
                    savedSettings.ScrollInterval = Convert.ToUInt16(CustomScroll.Text)
                Catch
                    ' An unparsable entry leaves the check marks unchanged.
                    Exit Sub
                End Try
                If CustomScroll.Text = "1" Then
                    CustomScroll.Text &= " second"
                Else
                    CustomScroll.Text &= " seconds"
                End If
                TurnOnScrolling()
                Me.FileToolStripMenuItem.HideDropDown()
            End If
            ' uncheck all
            For Each itm As ToolStripMenuItem In ScrollIntervalToolStripMenuItem.DropDown.Items
                itm.Checked = False
            Next

            ' check this one
            ScrollIntervalCustom.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Edits log file name and interval through LoggingSetup, then builds the command chain.
    ''' Example: a 5-second interval with file d1 gives "scroll -off|log -sec -i 5 -f
    ''' d1|wconfig|scroll -on". Minute intervals add "-min" only when canLogInSeconds is True;
    ''' otherwise no unit flag is sent. Only "scroll -off" is sent from here.
    ''' </summary>
    Private Sub LoggingIntervalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoggingIntervalToolStripMenuItem.Click
        LoggingSetup.LogFile = logFileName
        LoggingSetup.Interval = loggingInterval
        If ProceedWithLoggingChange() Then
            If LoggingSetup.ShowDialog() = Windows.Forms.DialogResult.OK Then
                loggingInterval = LoggingSetup.Interval
                logFileName = LoggingSetup.LogFile
                commandsToExecute = "scroll -off|log"
                If LoggingSetup.LogIntervalIsSeconds Then
                    commandsToExecute &= " -sec"
                Else
                    If canLogInSeconds Then
                        commandsToExecute &= " -min"
                    End If
                End If

                commandsToExecute &= " -i " & loggingInterval & " -f " & logFileName & "|wconfig|scroll -on"
                SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Prefills the dialog with the current interval and applies the new one only on OK; a value
    ''' Convert.ToUInt16 cannot parse throws out of the handler here.
    ''' </summary>
    Private Sub ScrollIntervalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrollIntervalToolStripMenuItem.Click
        ScrollSetup.Interval = savedSettings.ScrollInterval.ToString()
        If ScrollSetup.ShowDialog() = Windows.Forms.DialogResult.OK Then
            savedSettings.ScrollInterval = Convert.ToUInt16(ScrollSetup.Interval)

            ' Turn Scrolling Back On
            TurnOnScrolling()
        End If
    End Sub

    Private Sub Manta2VersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Manta2VersionToolStripMenuItem.Click
        If TestMantaConnected(True) Then
            VersionForm.ShowDialog()
        End If
    End Sub


    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        If CaptureForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
        End If
    End Sub

    ''' <summary>
    ''' Uses the clicked item's text split on spaces: the second word is sent with "pt", and when
    ''' the text contains ':', the third word is queued as "se &lt;word&gt;" ahead of "easteregg".
    ''' The text therefore needs at least two words, or three when it holds a colon. keepAliveTimer
    ''' is switched to a 1-second interval and enabled, and debugStep is reset to 0.
    ''' </summary>
    Private Sub DebugScrollMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim menuString As String = sender.ToString()
        Dim splitArray As String() = menuString.Split(New Char() {" "c})

        commandsToExecute = "easteregg"
        debugStep = 0

        ' start a com timeout
        keepAliveTimer.Enabled = True
        keepAliveTimer.Interval = 1000

        ' send pt
        DebugScrolling.Show()
        SendSerialData("pt " & splitArray(1))
        ' Set right after sending, without waiting for a reply from the device.
        gotResponseFromDebug = True
        If menuString.IndexOf(":") <> -1 Then
            commandsToExecute = "se " & splitArray(2) & "|easteregg"
        End If
        ' the response waits for echo of command

    End Sub

    ''' <summary>
    ''' Sets the form-showing flag before the dialog. On OK it sends the customparam command, whose
    ''' equation is appended as entered, and on cancel it only sends "scroll -on".
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        customParamFormShowing = True
        If CustomParameter.ShowDialog() = Windows.Forms.DialogResult.OK Then
            commandsToExecute = "customparam " & CustomParameter.paramName & " " & CustomParameter.paramEquation & "|scroll -on"
            SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))

        Else
            commandsToExecute = "scroll -on"
            SendSerialData(commandsToExecute)
        End If

    End Sub

    Private Sub DeleteACustomParameterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteACustomParameterToolStripMenuItem.Click
        customParamFormShowing = True
        If DelCustomParameter.ShowDialog() = Windows.Forms.DialogResult.OK Then
            commandsToExecute = "delcustomparam " & DelCustomParameter.paramName & "|scroll -on"
            SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))

        Else
            commandsToExecute = "scroll -on"
            SendSerialData(commandsToExecute)
        End If
    End Sub

    Private Sub ControlSoftwareVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlSoftwareVersionToolStripMenuItem.Click
        AboutBox1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns mantaInitialized and, when that is False, warns either once after showDC is set or
    ''' on every call with forceShow. An exception here returns the Boolean default, False.
    ''' </summary>
    Private Function TestMantaConnected(Optional ByVal forceShow As Boolean = False) As Boolean
        Try
            If Not mantaInitialized Then
                ' dont want to show this error when closing
                If showDC Or forceShow Then
                    ' Cleared so that unforced checks do not repeat the warning.
                    showDC = False
                    CustomMessageBox.autoClose = False
                    CustomMessageBox.Line1 = "Scuba not connected."
                    CustomMessageBox.Line2 = ""
                    CustomMessageBox.Show()
                End If
            End If
            TestMantaConnected = mantaInitialized
            Exit Function
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, Me.LOGASEVENT)
        End Try
    End Function


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DiscoveryForm.Show()
        DiscoveryForm.Focus()
    End Sub
    ''' <summary>
    ''' The button's caption doubles as its state: text containing "for" means the search is idle,
    ''' so a click starts initTimeoutTimer (6 s interval) and relabels the button.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Button2.Text.Contains("for") Then
            initTimeoutTimer.Start()
            Button2.Text = "Stop Search"
        Else
            initTimeoutTimer.Stop()
            Button2.Text = "Auto-Search for Scuba"
        End If
    End Sub

    Private Sub ListViewRX_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListView1.Items.Clear()
        ListView2.Items.Clear()
    End Sub


    ''' <summary>
    ''' Settings are saved before the restart script is launched minimized, and then the form
    ''' closes.
    ''' </summary>
    Private Sub Restart2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Restart2.Click
        savedSettings.SaveSettings()
        Shell("restart.bat", AppWinStyle.MinimizedFocus)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies each ListView1 column width to the ListView2 column at the same index. ListView2 must
    ''' have at least as many columns, or Item throws.
    ''' </summary>
    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        Dim columnIndex As Integer = 0
        For Each column As ColumnHeader In ListView1.Columns
            ListView2.Columns.Item(columnIndex).Width = column.Width
            columnIndex += 1
        Next
    End Sub

    Private Sub SetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupToolStripMenuItem.Click
        Try
            NewMantaSetup.ShowDialog()
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, Me.LOGASEVENT)
        End Try

    End Sub

    ''' <summary>
    ''' Picks display limits from the first substring that matches, in the order shown; matching is
    ''' case-sensitive. For example, "pH Mv" matches "Mv" before "pH" and gives 5 to 50. A name
    ''' matching none leaves the previous limits in place.
    ''' </summary>
    Private Sub SetMinMax(ByVal paramToAdd As String)
        If paramToAdd.Contains("Temp") Then
            paramMin = 20
            paramMax = 30
        ElseIf paramToAdd.Contains("Mv") Then
            paramMin = 5
            paramMax = 50
        ElseIf paramToAdd.Contains("pH") Then
            paramMin = 8
            paramMax = 10
        ElseIf paramToAdd.Contains("Cond") Then
            paramMin = 200
            paramMax = 400
        ElseIf paramToAdd.Contains("ORP") Then
            paramMin = -100
            paramMax = 200
        ElseIf paramToAdd.Contains("Sat") Then
            paramMin = 80
            paramMax = 110
        ElseIf paramToAdd.Contains("Turb") Then
            paramMin = 2
            paramMax = 10
        End If

    End Sub

    ''' <summary>
    ''' Nothing in this file clears DebugMode, so once set, every later HandleError call also
    ''' appends to errorLog.txt.
    ''' </summary>
    Private Sub DebugToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugToolStripMenuItem.Click
        DebugMode = True
    End Sub
    ''' <summary>
    ''' Parameterless delegate type declared on the form.
    ''' </summary>
    Delegate Sub myDelegate()


End Class
