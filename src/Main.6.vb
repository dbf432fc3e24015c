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
End Class
