Imports System.Threading

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Kept out of Main_Load: where System.Deployment has no ApplicationDeployment (Mono), the
    ''' type fails to load when this method is compiled, and Main_Load's Catch uses its fixed version.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function DeployedVersion() As Version
        Return System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion
    End Function

    Sub TurnOnScrolling()
        commandsToExecute = "scroll -on -t " & savedSettings.ScrollInterval.ToString
        SendSerialData(commandsToExecute)
    End Sub

    Sub TurnOffScrolling()
        commandsToExecute = "scroll -off"
        SendSerialData(commandsToExecute)
    End Sub

    Sub InitMainListViews()
        ListView1.Clear()
        ListView2.Clear()
    End Sub

    ''' <summary>
    ''' A comma-separated reading becomes a new row of ListView1 and the only row of ListView2.
    ''' While the checkout sheet is open, each value also goes into the tap-water box whose Tag
    ''' names its column: green within the limits of the hidden TextBoxTapWaterMax/Min labels of
    ''' the same number ("N/A" is no limit), red outside.
    ''' </summary>
    Sub AddToMainListViewItem(ByVal row As String)
        Dim fields() As String = row.Split(DATADELIMITER)
        ListView1.Items.Add(New ListViewItem(fields)).EnsureVisible()
        ListView2.Items.Clear()
        ListView2.Items.Add(New ListViewItem(fields))
        If Not NewMantaSetup.Visible Then Exit Sub
        For Each ctl As Control In NewMantaSetup.Controls
            If TypeOf ctl Is TextBox And ctl.Name.StartsWith("TextBoxTapWater") Then
                For i As Integer = 0 To Math.Min(fields.Length, ListView1.Columns.Count) - 1
                    If ListView1.Columns(i).Text = ctl.Tag Then
                        Dim max As String = NewMantaSetup.Controls(ctl.Name.Replace("TapWater", "TapWaterMax")).Text
                        Dim min As String = NewMantaSetup.Controls(ctl.Name.Replace("TapWater", "TapWaterMin")).Text
                        ctl.Text = fields(i)
                        If (max <> "N/A" AndAlso Val(fields(i)) > Val(max)) Or (min <> "N/A" AndAlso Val(fields(i)) < Val(min)) Then
                            ctl.BackColor = Color.Red
                        Else
                            ctl.BackColor = Color.Green
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        FormClosingBool = True
        savedSettings.Port = currentPort
        savedSettings.SaveSettings()
    End Sub

    ''' <summary>
    ''' Mono's SerialPort never raises DataReceived, so there a background thread calls the
    ''' handler while bytes wait on the port.
    ''' </summary>
    Private Sub StartSerialPolling(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        Dim poller As New Thread(AddressOf PollSerialPort)
        poller.IsBackground = True
        poller.Start()
    End Sub

    Private Sub PollSerialPort()
        Do While Not FormClosingBool
            Try
                If mantaPort.IsOpen AndAlso mantaPort.BytesToRead > 0 Then DataReceived(mantaPort, Nothing)
            Catch
            End Try
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Shows SensorInfo. On OK the checked parameters are written to the instrument in the list's
    ''' order, with spaces in their names turned back into underscores, and the new set is read
    ''' back. Cancel rebuilds the list from the set last read, so nothing changes.
    ''' </summary>
    Public Sub SensorInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SensorInfoToolStripMenuItem.Click
        If TestMantaConnected(True) Then
            Try
                sensorInfoFormShowing = True
                If SensorInfo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim paramNames As String = ""
                    For Each item As ListViewItem In SensorInfo.ListView1.Items
                        If item.Checked Then
                            paramNames &= " " & item.Text.Replace(" ", "_")
                        End If
                    Next
                    commandsToExecute = "scroll -off|p -del -all|writeparameters" & paramNames & "|wconfig|p -l|si|p|hdr|scroll -on -t " & savedSettings.ScrollInterval.ToString
                    SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                Else
                    SensorInfo.InitInfoList()
                    SensorInfo.AddToInfoList()
                End If
                sensorInfoFormShowing = False
            Catch ex As Exception
                sensorInfoFormShowing = False
                Me.HandleError(Me.Name, ex, LOGASEVENT)
            End Try
        End If
    End Sub

    Sub InitCalibrateMenu()
        SensorsToolStripMenuItem1.DropDownItems.Clear()
    End Sub

    ''' <summary>
    ''' One "p -l" line, e.g. "pH units,2,PH,1", becomes an item named for its parameter.
    ''' </summary>
    Sub AddToCalibrateMenu(ByVal line As String)
        Dim calibrateItem As New ToolStripMenuItem
        calibrateItem.Text = line.Split(DATADELIMITER)(0).Trim()
        AddHandler calibrateItem.Click, AddressOf Calibrate_Click
        SensorsToolStripMenuItem1.DropDownItems.Add(calibrateItem)
    End Sub

    ''' <summary>
    ''' Runs the instrument's calibration dialogue for the parameter the clicked item names, in
    ''' CalibrateSubForm. updateTextBox hands the dialogue to that form only while the queue is
    ''' empty, so the calibrate command goes out once the "scroll -off" step has been answered;
    ''' sent together, both replies could arrive in one chunk that ExecuteAsyncCommands takes whole.
    ''' </summary>
    Sub Calibrate_Click(ByVal sender As Object, ByVal e As EventArgs)
        If TestMantaConnected(True) Then
            Try
                TurnOffScrolling()
                Do While commandsToExecute.Length > 0
                    Application.DoEvents()
                    Thread.Sleep(10)
                Loop
                ' Set after the send, which the flag would otherwise map (a "z" becomes "reset").
                SendSerialData("calibrate " & sender.ToString().Replace(" ", "_"))
                calibrationFormShowing = True
                CalibrateSubForm.ShowDialog()
                calibrationFormShowing = False
                TurnOnScrolling()
            Catch ex As Exception
                calibrationFormShowing = False
                Me.HandleError(Me.Name, ex, LOGASEVENT)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A change that needs logging off asks first while logging is on: Yes turns logging off and
    ''' goes ahead, No stops the change.
    ''' </summary>
    Function ProceedWithLoggingChange() As Boolean
        If loggingIsOn Then
            If MessageBox.Show("The instrument is logging. Stop logging to make this change?", "Logging", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Logging_Click("Nothing", Nothing)
                Return True
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Opens the instrument's file list while fileFormShowing is set: scrolling stops, "dir" fills
    ''' FileForm, and scrolling resumes when the window closes.
    ''' </summary>
    Sub showFileForm()
        fileFormShowing = True
        commandsToExecute = "scroll -off|dir"
        SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
        FileForm.ShowDialog()
        fileFormShowing = False
        TurnOnScrolling()
    End Sub

    Private Sub ManageMantaFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageMantaFilesToolStripMenuItem.Click
        showFileForm()
    End Sub

    ''' <summary>
    ''' Lists the .csv files of the export folder (full path and size) in SSFileForm and shows it.
    ''' </summary>
    Private Sub SetSnapshotLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetSnapshotLocation.Click, ManagePCPDAFilesToolStripMenuItem.Click
        Try
            SSFileForm.InitFileList()
            If IO.Directory.Exists(savedSettings.exportFolderLocation) Then
                For Each csvFile As String In IO.Directory.GetFiles(savedSettings.exportFolderLocation, "*.csv")
                    SSFileForm.AddToFileList(csvFile & DATADELIMITER & New IO.FileInfo(csvFile).Length)
                Next
            End If
            SSFileForm.ShowDialog()
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, LOGASEVENT)
        End Try
    End Sub

    ' The file chosen in CaptureForm; received lines are appended to it while captureIsOn.
    Public captureFileName As String = ""

    Sub WriteToCaptureFile(ByVal line As String)
        Try
            IO.File.AppendAllText(captureFileName, line)
        Catch ex As Exception
            HandleError(ex.Message, ex, TRACEONLY)
        End Try
    End Sub
End Class
