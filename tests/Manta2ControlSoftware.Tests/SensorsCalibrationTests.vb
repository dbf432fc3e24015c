Imports Manta2_Control_Software
Imports Xunit

''' <summary>Choosing and ordering the reported parameters (SensorInfo), and calibrating one.</summary>
<Collection("Program")>
Public Class SensorsCalibrationTests
    Private ReadOnly fixture As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>
    ''' Names from the instrument's answer to "p": lines split on CRLF, the "*&gt;" prompt dropped,
    ''' and the first comma field of each kept, e.g. "pH_units,..." gives "pH_units".
    ''' </summary>
    Private Function ActiveSet() As String()
        Return fixture.Instrument.Answer("p").Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).
            Where(Function(l) l <> "*>").Select(Function(l) l.Split(","c)(0)).ToArray()
    End Function

    Private Function Settled() As Boolean
        ' Settled means the queue is empty, the program reports the instrument initialized, and
        ' scrolling is back on, within 30 seconds.
        Return Ui.WaitFor(Function() Ui.Forms.Main.commandsToExecute = "" AndAlso Ui.Forms.Main.mantaInitialized AndAlso fixture.Instrument.IsScrolling, 30)
    End Function

    Private Function OpenSensorInfo() As SensorInfo
        ' Posted so that a dialog shown modally does not block the test thread.
        Ui.Post(Sub() Ui.Forms.Main.SensorInfoToolStripMenuItem.PerformClick())
        Return Ui.OpenWindow(Of SensorInfo)()
    End Function

    Private Function Item(ByVal list As ListView, ByVal text As String) As ListViewItem
        ' First throws if no item has that text.
        Return list.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = text)
    End Function

    <Fact>
    Public Sub UncheckedAndMovedParametersAreReportedInTheNewOrder()
        Dim original = ActiveSet()
        Try
            Dim dialog = OpenSensorInfo()
            Ui.Run(Sub()
                       ' Depth is unchecked and pH moved up one place, so pH comes before Temp and
                       ' Depth drops out.
                       Item(dialog.ListView1, "Depth m").Checked = False
                       Item(dialog.ListView1, "pH units").Selected = True
                       dialog.Up.PerformClick()
                       dialog.OKbutton.PerformClick()
                   End Sub)
            Dim expected = {"Date", "Time", "pH units", "Temp deg C", "SpCond uS/cm", "HDO %Sat", "HDO mg/l", "Turb NTU", "Orp mV"}
            ' Main's columns are Date and Time and then the parameters; only the first nine are
            ' compared.
            Assert.True(Ui.WaitFor(Function() Ui.Forms.Main.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text).Take(9).SequenceEqual(expected), 30))
            Assert.Equal({"pH_units", "Temp_deg_C", "SpCond_uS/cm", "HDO_%Sat", "HDO_mg/l", "Turb_NTU", "Orp_mV"}, ActiveSet())
            ' A #DATA row arriving after the change holds the new set: date, time and seven values.
            Assert.True(Ui.WaitFor(Function() Ui.Forms.Main.ListView1.Items.Count > 0 AndAlso Ui.Forms.Main.ListView1.Items(0).SubItems.Count = 9, 10))
            Assert.True(Settled())
        Finally
            Ui.Run(Sub()
                       ' Restores the starting set through the queue: entries are separated by
                       ' "|", the instrument's parameters are deleted, the original names written
                       ' back and saved, and scrolling is turned on again at the saved interval;
                       ' "scroll -off" is also sent at once.
                       Ui.Forms.Main.commandsToExecute = "scroll -off|p -del -all|writeparameters " & String.Join(" ", original) &
                           "|wconfig|p -l|si|p|hdr|scroll -on -t " & Ui.Forms.Main.savedSettings.ScrollInterval.ToString()
                       Ui.Forms.Main.SendSerialData("scroll -off")
                   End Sub)
            Assert.True(Settled())
            ' After the restore the instrument must report the same set it had at the start.
            Assert.Equal(original, ActiveSet())
        End Try
    End Sub

    <Fact>
    Public Sub CancelLeavesTheInstrumentAndTheListAsTheyWere()
        Dim original = ActiveSet()
        Dim dialog = OpenSensorInfo()
        Ui.Run(Sub()
                   dialog.ListView1.Items(0).Checked = False
                   dialog.CanButton.PerformClick()
               End Sub)
        Assert.True(Ui.WaitFor(Function() Not Ui.Forms.Main.sensorInfoFormShowing))
        ' The first item is checked again in the SensorInfo default instance, nothing is queued
        ' and the instrument's set is unchanged, so Cancel dropped the change.
        Assert.True(Ui.Run(Function() Ui.Forms.SensorInfo.ListView1.Items(0).Checked))
        Assert.Equal("", Ui.Run(Function() Ui.Forms.Main.commandsToExecute))
        Assert.Equal(original, ActiveSet())
    End Sub

    ''' <summary>Starts calibrating a parameter from the calibrate submenu; waits for the dialogue's first text and buttons.</summary>
    Private Function StartCalibration(ByVal parameter As String) As CalibrateSubForm
        Ui.Post(Sub() Ui.Forms.Main.SensorsToolStripMenuItem1.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = parameter).PerformClick())
        Dim form = Ui.OpenWindow(Of CalibrateSubForm)()
        ' The menu text has spaces but the dialogue names the parameter with underscores, e.g. "pH
        ' units" gives "Calibrating pH_units"; two panel controls means its buttons are up.
        Assert.True(Ui.WaitFor(Function() form.TextBox1.Text.Contains("Calibrating " & parameter.Replace(" ", "_")) AndAlso form.FlowLayoutPanel1.Controls.Count = 2, 10))
        Return form
    End Function

    Private Sub Press(ByVal form As CalibrateSubForm, ByVal caption As String)
        ' Clicks the panel button with that caption; Cast(Of Button) expects the panel to hold
        ' only buttons.
        Ui.Run(Sub() form.FlowLayoutPanel1.Controls.Cast(Of Button)().First(Function(b) b.Text = caption).PerformClick())
    End Sub

    <Fact>
    Public Sub CalibratingAParameterShowsTheDialogueAndEndsOnDone()
        Dim items = Ui.Run(Function() Ui.Forms.Main.SensorsToolStripMenuItem1.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
        ' The submenu lists all eight parameters in this order, Depth included.
        Assert.Equal({"Temp deg C", "pH units", "SpCond uS/cm", "HDO %Sat", "HDO mg/l", "Turb NTU", "Depth m", "Orp mV"}, items)
        Dim form = StartCalibration("pH units")
        Assert.Contains("Place the sonde", Ui.Run(Function() form.TextBox1.Text))
        Assert.Equal({"OK", "Quit"}, Ui.Run(Function() form.FlowLayoutPanel1.Controls.Cast(Of Button)().Select(Function(b) b.Text).ToArray()))
        ' At least three readings in values before OK; "Done" and a ",pH_units," line in CAL.LOG
        ' then show the calibration was recorded.
        Assert.True(Ui.WaitFor(Function() form.values.Count >= 3, 10))
        Press(form, "OK")
        Assert.True(Ui.WaitFor(Function() form.successfulYet, 10))
        Assert.EndsWith("Done", Ui.Run(Function() form.TextBox1.Text.TrimEnd()))
        Assert.Contains(",pH_units,", fixture.Instrument.Answer("getfile CAL.LOG"))
        Press(form, "Quit")
        Assert.False(Ui.Run(Function() form.Visible))
        Assert.True(Settled())
    End Sub

    <Fact>
    Public Sub AnEarlyAnswerFailsAndAnErrorClosesTheDialogue()
        Dim form = StartCalibration("Temp deg C")
        ' OK at once, before readings have gathered, gives "Calibration Failed." and no success.
        Press(form, "OK")
        Assert.True(Ui.WaitFor(Function() Ui.Forms.CustomMessageBox.Visible AndAlso Ui.Forms.CustomMessageBox.Line1 = "Calibration Failed.", 5))
        Assert.False(Ui.Run(Function() form.successfulYet))
        Press(form, "Quit")
        Assert.True(Settled())

        ' Calibrate_Click is called directly with an item that names no parameter, which brings up
        ' a message box and leaves the calibration dialogue hidden.
        Ui.Post(Sub() Ui.Forms.Main.Calibrate_Click(New ToolStripMenuItem("No such"), EventArgs.Empty))
        Dim box = Ui.OpenWindow("MessageBoxForm", 10)
        Assert.False(Ui.Run(Function() Ui.Forms.CalibrateSubForm.Visible))
        Ui.Run(Sub() box.Close())
        Assert.True(Settled())
    End Sub
End Class
