Imports InTheHand.Net.Bluetooth
Imports Manta2_Control_Software
Imports Xunit

''' <summary>
''' Classes in the "Program" collection get the same ProgramFixture and run one after another, so
''' each test must leave the main form and its link as it found them.
''' </summary>
<Collection("Program")>
Public Class BluetoothTests
    Private ReadOnly fixture As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        Me.fixture = fixture
    End Sub

    <Fact>
    Public Sub BluetoothButtonOpensDiscoveryWithSerialPortServiceAndReportsNoRadio()
        ' The click is posted rather than run, so the test can go on to find the discovery window
        ' and the message box that the click opens.
        Ui.Post(Sub() Ui.Forms.Main.Button1.PerformClick())
        Dim discovery = Ui.OpenWindow(Of DiscoveryForm)()
        Dim box = Ui.OpenWindow("MessageBoxForm")
        Dim text = Ui.MessageText(box)
        Ui.Run(Sub() box.Close())
        ' The discovery combo should start on the serial-port service and list every well-known
        ' service.
        Dim service = Ui.Run(Function() DirectCast(discovery.ComboBox1.SelectedItem, BluetoothServiceItem).Uuid)
        Dim serviceCount = Ui.Run(Function() discovery.ComboBox1.Items.Count)
        Ui.Run(Sub() discovery.Close())
        Assert.Equal("No Bluetooth radio found.", text)
        Assert.Equal(BluetoothService.SerialPort, service)
        Assert.Equal(BluetoothServiceItem.GetWellKnownServices().Count, serviceCount)
    End Sub

    <Fact>
    Public Sub BluetoothTextIsHandledLikeSerialTextAndDisconnectRemovesRowsAndStopsTimers()
        Try
            ' The connect and the hand-over of the instrument's "ver" reply run in one UI step, so
            ' the queue is read before anything else can take commands off it.
            Dim queue = Ui.Run(Function()
                                   Ui.Forms.Main.BluetoothConnected(True, "Sonde BT")
                                   Ui.Forms.DiscoveryForm.HandToMain(fixture.Instrument.Answer("ver"))
                                   Return Ui.Forms.Main.commandsToExecute
                               End Function)
            ' The setup commands that a fresh connection queues come first, and more may follow.
            Assert.StartsWith("scroll -off|log -echooff|gui -on|sn|", queue)
            Ui.Run(Sub() Ui.Forms.Main.Refresh())
            Assert.Equal("Bluetooth device Sonde BT connected", Ui.Run(Function() Ui.Forms.Main.ToolStripStatusLabel1.Text))

            ' Two rows carry the device name and one does not, so the disconnect must remove both
            ' matching rows and keep the other.
            Dim after = Ui.Run(Function()
                                   Dim m = Ui.Forms.Main
                                   m.ListView1.Items.Add(New ListViewItem({"Sonde BT", "a", "b"}))
                                   m.ListView1.Items.Add(New ListViewItem({"Other BT", "a", "b"}))
                                   m.ListView1.Items.Add(New ListViewItem({"Sonde BT", "c", "d"}))
                                   m.BluetoothConnected(False, "Sonde BT")
                                   Dim names = m.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()
                                   Return New Object() {names.Contains("Sonde BT"), names.Contains("Other BT"), m.usingBT,
                                       TimerOn("keepAliveTimer"), TimerOn("comTimeoutTimer"), TimerOn("initTimeoutTimer"), m.Button2.Enabled}
                               End Function)
            ' After a disconnect, usingBT is 0, the keep-alive, command-timeout and init-timeout
            ' timers are off, and Button2 is enabled again.
            Assert.Equal(New Object() {False, True, 0, False, False, False, True}, after)
        Finally
            ' Bluetooth is left if it is still on, and then Button2 is clicked; the wait for
            ' "Connected on " with an empty queue lets that click's commands finish before the
            ' second click.
            Ui.Run(Sub()
                       If Ui.Forms.Main.usingBT > 0 Then Ui.Forms.Main.BluetoothConnected(False, "Sonde BT")
                       Ui.Forms.Main.Button2.PerformClick()
                   End Sub)
            Assert.True(Ui.WaitFor(Function() Ui.Forms.Main.ToolStripStatusLabel1.Text = "Connected on " AndAlso Ui.Forms.Main.commandsToExecute = "", 60))
            Ui.Run(Sub() Ui.Forms.Main.Button2.PerformClick())
        End Try
    End Sub

    ''' <summary>
    ''' TimerOn reads the Enabled flag of a main-form timer that is looked up by name.
    ''' </summary>
    Private Shared Function TimerOn(ByVal name As String) As Boolean
        Return Ui.MainTimer(name).Enabled
    End Function
End Class
