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
    ''' </summary>
    Sub AddToMainListViewItem(ByVal row As String)
        Dim fields() As String = row.Split(DATADELIMITER)
        ListView1.Items.Add(New ListViewItem(fields)).EnsureVisible()
        ListView2.Items.Clear()
        ListView2.Items.Add(New ListViewItem(fields))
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
