Imports System.Threading
Imports InTheHand.Net
Imports InTheHand.Net.Bluetooth
Imports InTheHand.Net.Sockets

''' <summary>
''' Finds the Bluetooth devices in range and connects Main to the chosen one over the chosen
''' service. Main writes through btwrite; each piece of text received is handed to
''' Main.updateTextBox through Main.fromBT on this window's thread. The connection lives in this
''' window, so closing it while connected only hides it.
''' </summary>
Public Class DiscoveryForm
    Private btClient As BluetoothClient
    Private btStream As IO.Stream
    Private btDeviceName As String = ""
    ' The same single-byte encoding as the serial link.
    Private btEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Windows-1252")

    Private Sub DiscoveryForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ComboBox1.Items.AddRange(BluetoothServiceItem.GetWellKnownServices().ToArray())
            ' Items are equal by UUID, so a new item finds the listed serial port service.
            ComboBox1.SelectedItem = New BluetoothServiceItem(BluetoothService.SerialPort, "SerialPort")
        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
        End Try
    End Sub

    Private Sub DiscoveryForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        FindDevices()
    End Sub

    Private Sub SearchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchButton.Click
        FindDevices()
    End Sub

    Private Sub FindDevices()
        ListBox1.Items.Clear()
        Dim radio As BluetoothRadio = Nothing
        Try
            radio = BluetoothRadio.Default
        Catch ex As PlatformNotSupportedException
            ' The package throws this when Windows finds no radio.
        Catch ex As DllNotFoundException
            ' Without Windows' Bluetooth stack there is no radio either.
        End Try
        If radio Is Nothing Then
            MessageBox.Show("No Bluetooth radio found.")
            Return
        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            Using finder As New BluetoothClient
                For Each device As BluetoothDeviceInfo In finder.DiscoverDevices()
                    ListBox1.Items.Add(device)
                Next
            End Using
            Me.Cursor = Cursors.Default
            If ListBox1.Items.Count = 0 Then
                MessageBox.Show("No Bluetooth device found.")
            Else
                ListBox1.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
        End Try
    End Sub

    Private Sub ConnectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectButton.Click
        If ListBox1.SelectedItem Is Nothing Or ComboBox1.SelectedItem Is Nothing Then
            MessageBox.Show("No Device Selected")
            Return
        End If
        Try
            Dim device As BluetoothDeviceInfo = DirectCast(ListBox1.SelectedItem, BluetoothDeviceInfo)
            Dim service As BluetoothServiceItem = DirectCast(ComboBox1.SelectedItem, BluetoothServiceItem)
            Me.Cursor = Cursors.WaitCursor
            Dim client As New BluetoothClient
            client.Connect(device.DeviceAddress, service.Uuid)
            Me.Cursor = Cursors.Default
            btClient = client
            btStream = client.GetStream()
            btDeviceName = device.DeviceName
            ConnectButton.Enabled = False
            DisconnectButton.Enabled = True
            Dim reader As New Thread(AddressOf ReadFromDevice)
            reader.IsBackground = True
            reader.Start(client)
            Main.BluetoothConnected(True, btDeviceName)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
        End Try
    End Sub

    Private Sub DisconnectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisconnectButton.Click
        Disconnect(btClient)
    End Sub

    ''' <summary>
    ''' Runs on its own thread until the link is closed or lost, then disconnects on the window's
    ''' thread.
    ''' </summary>
    Private Sub ReadFromDevice(ByVal client As Object)
        Dim stream As IO.Stream = DirectCast(client, BluetoothClient).GetStream()
        Dim buffer(1023) As Byte
        Dim count As Integer
        Try
            Do
                count = stream.Read(buffer, 0, buffer.Length)
                If count > 0 Then
                    Me.Invoke(New Action(Of String)(AddressOf HandToMain), btEncoding.GetString(buffer, 0, count))
                End If
            Loop While count > 0
        Catch ex As Exception
            ' Reading fails once the link is lost or closed. Main is not used on this thread:
            ' its default instance is per thread.
        End Try
        Me.BeginInvoke(New Action(Of BluetoothClient)(AddressOf Disconnect), client)
    End Sub

    Sub HandToMain(ByVal text As String)
        Main.fromBT = text
        Main.updateTextBox()
        ' Cleared once handled, so no later updateTextBox call reads the same piece again.
        Main.fromBT = ""
    End Sub

    ''' <summary>
    ''' Writes to the connected device; Main ends each line itself. Nothing is written while no
    ''' device is connected.
    ''' </summary>
    Public Sub btwrite(ByVal text As String)
        If btStream Is Nothing Then
            Return
        End If
        Dim bytes() As Byte = btEncoding.GetBytes(text)
        btStream.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' Closes the link and tells Main. A client that is no longer the current one was already
    ''' disconnected.
    ''' </summary>
    Private Sub Disconnect(ByVal client As BluetoothClient)
        If client Is Nothing Or client IsNot btClient Then
            Return
        End If
        btClient = Nothing
        btStream = Nothing
        client.Close()
        ConnectButton.Enabled = True
        DisconnectButton.Enabled = False
        Main.BluetoothConnected(False, btDeviceName)
    End Sub

    Private Sub DiscoveryForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If btClient IsNot Nothing And e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
