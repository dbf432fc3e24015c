Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' Connection, live readings, link loss, auto-search, scroll interval, logging,
''' circulator/wiper/clear screen, graphs and settings.
''' </summary>
<Collection("Program")>
Public Class ConnectionTests
    ''' <summary>
    ''' The shared fixture of the "Program" collection owns the simulated instrument and the record
    ''' of what the program sent, so every test here drives the same program and must leave it
    ''' connected for the next one.
    ''' </summary>
    Private ReadOnly program As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        program = fixture
    End Sub

    Private Shared Function Main() As Global.Manta2_Control_Software.Main
        Return Ui.Forms.Main
    End Function

    ''' <summary>
    ''' Read on the UI thread through Ui.Run, so a count taken now can be compared with a later one
    ''' to see how many readings arrived in between.
    ''' </summary>
    Private Shared Function RowCount() As Integer
        Return Ui.Run(Function() Main().ListView1.Items.Count)
    End Function

    Private Shared Function Connected() As Boolean
        ' Connected means the status strip shows the connected text and no commands are left
        ' queued; tests wait on this after any click that sends commands, so the next step doesn't
        ' meet a reply still pending.
        Return Main().ToolStripStatusLabel1.Text = "Connected on " AndAlso Main().commandsToExecute = ""
    End Function

    <Fact>
    Public Sub ConnectsOnTheRegisteredPortWithTheInstrumentsHeader()
        Ui.Run(Sub()
                   ' The port label shows the fixture folder joined with "/COM7", the port
                   ' registered for the instrument.
                   Assert.Equal(ProgramFixture.Folder & "/COM7", Main().ToolStripStatusLabel6.Text)
                   Dim columns = Main().ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text).ToArray()
                   ' Only the first five headers and the last are checked, so parameter columns in
                   ' between may vary; the last column is captioned with a single space.
                   Assert.Equal({"Date", "Time", "Temp deg C", "pH units", "SpCond uS/cm"}, columns.Take(5).ToArray())
                   Assert.Equal(" ", columns.Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub ReadingsFillTheListAndTheNewestRowStrip()
        Dim before = RowCount()
        ' Two new rows rather than one, so at least one complete reading arrived after the test
        ' began.
        Assert.True(Ui.WaitFor(Function() Main().ListView1.Items.Count >= before + 2, 10))
        Ui.Run(Sub()
                   Dim newest = Main().ListView1.Items(Main().ListView1.Items.Count - 1)
                   ' The strip holds only the newest reading; its sub-item 1 must match the last
                   ' row of the main list.
                   Assert.Equal(1, Main().ListView2.Items.Count)
                   Assert.Equal(newest.SubItems(1).Text, Main().ListView2.Items(0).SubItems(1).Text)
                   ' The circulator field is taken out of the row: date, time, then one value per column.
                   Assert.Equal(Main().ListView1.Columns.Count - 1, newest.SubItems.Count)
                   ' The row's own text is the date, in the form "06/01/24".
                   Assert.Matches("^\d\d/\d\d/\d\d$", newest.Text)
               End Sub)
        ' A prompt that arrives before its CR is taken as a line, and the keep-alive goes on.
        Ui.Run(Sub()
                   ' Reflection reaches the private fields ReceivedString and _keepAliveTimer.
                   Dim field = Function(name As String) GetType(Global.Manta2_Control_Software.Main).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   ' Emptying the buffer first makes "*>" the whole received text, with no CR
                   ' after it.
                   field("ReceivedString").SetValue(Main(), "")
                   ' usingBT and fromBT are set only around the updateTextBox call and put back
                   ' right after, so later readings see them as they were.
                   Main().usingBT = 1
                   Main().fromBT = "*>"
                   Main().updateTextBox()
                   Main().usingBT = 0
                   Main().fromBT = ""
                   Assert.True(CType(field("_keepAliveTimer").GetValue(Main()), Windows.Forms.Timer).Enabled)
               End Sub)
    End Sub

    ''' <summary>
    ''' Sixty seconds, since the question comes only after five rounds over the ports.
    ''' </summary>
    Private Shared Function AskedToTryAllPortsAgain() As Boolean
        Return Ui.WaitFor(Function() Ui.Forms.CustomMessageBox.Modal AndAlso Ui.Forms.CustomMessageBox.Line2 = "try all ports again?", 60)
    End Function

    <Fact>
    Public Sub LinkLossBlanksTheRowsAndTheProgramFindsTheInstrumentAgain()
        ' At least three rows, so the row at index 1 exists for the "***" check after the link
        ' drops.
        Assert.True(Ui.WaitFor(Function() Main().ListView1.Items.Count >= 3, 10))
        ' Stopping the simulated instrument cuts the link.
        program.Instrument.Stop()
        Try
            Assert.True(Ui.WaitFor(Function() Main().ToolStripStatusLabel1.Text = "Scuba Not Connected", 20))
            Ui.Run(Sub() Assert.Equal("***", Main().ListView1.Items(1).SubItems(1).Text))
            ' After five rounds of the ports the user is asked; Cancel stops the search, Auto-Search starts it again.
            Assert.True(AskedToTryAllPortsAgain())
            Ui.Run(Sub() Ui.Forms.CustomMessageBox.CanButton.PerformClick())
            Assert.True(Ui.WaitFor(Function() Not Ui.Forms.CustomMessageBox.Visible AndAlso Main().Enabled), "the prompt did not close")
            ' Auto-Search starts the search again, and the same question comes back after its
            ' rounds.
            Ui.Run(Sub() Main().Button2.PerformClick())
            Assert.True(AskedToTryAllPortsAgain())
        Finally
            ' Restarted in Finally so a failed assert can't leave the instrument down for the rest
            ' of the collection.
            program.Instrument.Start()
        End Try
        ' OK tries all ports again.
        Ui.Run(Sub() Ui.Forms.CustomMessageBox.OKButton.PerformClick())
        ' Forty seconds for a full rescan of the ports to reach the instrument.
        Assert.True(Ui.WaitFor(AddressOf Connected, 40), "no rescan after the link came back")
        Ui.Run(Sub()
                   Ui.Forms.CustomMessageBox.Hide()
                   ' Hides the box and toggles the search button once more.
                   Main().Button2.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoSearchButtonStartsAndStopsTheSearch()
        Ui.Run(Sub()
                   ' The button toggles the search; its caption names what the next click will do.
                   Main().Button2.PerformClick()
                   Assert.Equal("Stop Search", Main().Button2.Text)
                   Main().Button2.PerformClick()
                   Assert.Equal("Auto-Search for Scuba", Main().Button2.Text)
               End Sub)
        ' mark is the length of everything received so far, so ReceivedSince(mark) holds only what
        ' the program sends from here on.
        Dim mark = program.Received.ToString().Length
        ' Seven quiet seconds: with the search stopped, no "< ver" may be sent.
        Thread.Sleep(7000)
        Assert.DoesNotContain("< ver", program.ReceivedSince(mark))
        Ui.Run(Sub() Main().Button2.PerformClick())
        ' Started again, the search sends "< ver" within ten seconds and then connects.
        Assert.True(Ui.WaitFor(Function() program.ReceivedSince(mark).Contains("< ver"), 10))
        Assert.True(Ui.WaitFor(AddressOf Connected, 20))
        ' Turns the search off again.
        Ui.Run(Sub() Main().Button2.PerformClick())
    End Sub

    <Fact>
    Public Sub ScrollIntervalComesFromThePresetsTheCustomBoxAndTheDialog()
        Dim mark = program.Received.ToString().Length
        Ui.Run(Sub()
                   ' The presets act as one choice: checking 5 unchecks 1.
                   Main().ScrollInterval5.PerformClick()
                   Assert.True(Main().ScrollInterval5.Checked)
                   Assert.False(Main().ScrollInterval1.Checked)
               End Sub)
        Assert.True(Ui.WaitFor(Function() program.ReceivedSince(mark).Contains("< scroll -on -t 5"), 5))
        Dim before = RowCount()
        ' At one reading per five seconds, four seconds add 0 or 1 rows; two or more would mean
        ' the interval did not change.
        Thread.Sleep(4000)
        Assert.InRange(RowCount() - before, 0, 1)

        ' The custom box takes a number on Return, which its open menu handles as a dialog key and the
        ' box then gets as KeyUp; text that is not a number changes nothing. A click in the box empties it.
        Dim nonPublicInstance = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Opens the three nested menus so the custom box sits on an open drop-down, then delivers
        ' Return in the two steps described above.
        Dim typeAndReturn = Sub(text As String)
                                Main().FileToolStripMenuItem.ShowDropDown()
                                Main().ScrollIntervalToolStripMenuItem.ShowDropDown()
                                Main().ScrollIntervalCustom.ShowDropDown()
                                Main().CustomScroll.Select()
                                Main().CustomScroll.Text = text
                                ' ProcessDialogKey, OnKeyUp and OnClick are protected, so they are
                                ' called through reflection.
                                GetType(ToolStripDropDown).GetMethod("ProcessDialogKey", nonPublicInstance).Invoke(Main().ScrollIntervalCustom.DropDown, {Keys.Enter})
                                GetType(Control).GetMethod("OnKeyUp", nonPublicInstance).Invoke(Main().CustomScroll.TextBox, {New KeyEventArgs(Keys.Enter)})
                            End Sub
        Ui.Run(Sub()
                   typeAndReturn("abc")
                   ' "abc" is not a number, so the interval stays at the 5 set by the preset.
                   Assert.Equal(5, CInt(Main().savedSettings.ScrollInterval))
                   typeAndReturn("3")
                   Assert.Equal(3, CInt(Main().savedSettings.ScrollInterval))
                   ' An accepted value is shown with " seconds" after it, and the Custom item
                   ' becomes checked.
                   Assert.Equal("3 seconds", Main().CustomScroll.Text)
                   Assert.True(Main().ScrollIntervalCustom.Checked)
                   GetType(Control).GetMethod("OnClick", nonPublicInstance).Invoke(Main().CustomScroll.TextBox, {EventArgs.Empty})
                   Assert.Equal("", Main().CustomScroll.Text)
               End Sub)
        Assert.True(Ui.WaitFor(Function() program.ReceivedSince(mark).Contains("< scroll -on -t 3"), 5))

        ' The Scroll Interval dialog starts on the current value and sets the chosen one.
        Ui.Post(Sub() Main().ScrollIntervalToolStripMenuItem.PerformClick())
        Dim dialog = Ui.OpenWindow(Of Global.Manta2_Control_Software.ScrollSetup)()
        Ui.Run(Sub()
                   ' The last value came from the custom box, so the dialog opens on Custom with
                   ' "3" in its box.
                   Assert.True(dialog.RadioButtonCustom.Checked)
                   Assert.Equal("3", dialog.TextBox1.Text)
                   dialog.RadioButton1min.Checked = True
                   dialog.OK.PerformClick()
               End Sub)
        ' Choosing the 1 min option leads to "< scroll -on -t 1" and a saved interval of 1.
        Assert.True(Ui.WaitFor(Function() program.ReceivedSince(mark).Contains("< scroll -on -t 1"), 5))
        Assert.True(Ui.WaitFor(AddressOf Connected, 5))
        Assert.Equal(1, Ui.Run(Function() CInt(Main().savedSettings.ScrollInterval)))
    End Sub

    <Fact>
    Public Sub LoggingButtonTurnsTheInstrumentsLoggingOnAndOff()
        ' The click queues commands; waiting for Connected lets them finish before the instrument
        ' is asked directly.
        Ui.Run(Sub() Main().Logging.PerformClick())
        Assert.True(Ui.WaitFor(AddressOf Connected, 10))
        ' Answer asks the simulated instrument itself, so the log state is checked apart from what
        ' the program shows.
        Assert.StartsWith("Logging on", program.Instrument.Answer("log -echooff"))
        Ui.Run(Sub()
                   Assert.Equal("Scuba Logging is ON", Main().Logging.Text)
                   ' The status strip also shows the instrument's log interval, 15 min here.
                   Assert.Equal("| Log Interval: 15 min", Main().ToolStripStatusLabel4.Text)
                   Main().Logging.PerformClick()
               End Sub)
        Assert.True(Ui.WaitFor(AddressOf Connected, 10))
        Assert.StartsWith("Logging off", program.Instrument.Answer("log -echooff"))
        Assert.Equal("Scuba Logging is OFF", Ui.Run(Function() Main().Logging.Text))
    End Sub

    <Fact>
    Public Sub CirculatorFollowsTheInstrumentWiperRunsAndClearScreenEmptiesTheLists()
        Dim mark = program.Received.ToString().Length
        Ui.Run(Sub() Main().TurnCirculatorOn.PerformClick())
        Assert.True(Ui.WaitFor(AddressOf Connected, 5))
        ' The readings carry the circulator's state; the button follows them.
        Dim rows = RowCount()
        ' Two new rows after the click ensure a reading taken after the change; the caption
        ' follows the reading, not the click.
        Assert.True(Ui.WaitFor(Function() Main().ListView1.Items.Count >= rows + 2, 10))
        Assert.Equal("Circulator is ON", Ui.Run(Function() Main().TurnCirculatorOn.Text))
        Ui.Run(Sub() Main().TurnCirculatorOn.PerformClick())
        rows = RowCount()
        Assert.True(Ui.WaitFor(Function() Main().ListView1.Items.Count >= rows + 2, 10))
        Assert.Equal("Circulator is OFF", Ui.Run(Function() Main().TurnCirculatorOn.Text))

        Ui.Run(Sub() Main().WipeOneCycle.PerformClick())
        ' The wipe button sends "< wipe".
        Assert.True(Ui.WaitFor(Function() program.ReceivedSince(mark).Contains("< wipe"), 5))

        Ui.Run(Sub()
                   ' Clear Screen empties both the list and the newest-row strip.
                   Main().ClearScreen.PerformClick()
                   Assert.Equal(0, Main().ListView1.Items.Count)
                   Assert.Equal(0, Main().ListView2.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub GraphsDrawEveryParameterFromTheReadings()
        Ui.Run(Sub() Main().GraphingToolStripMenuItem.PerformClick())
        Dim graphs = Ui.OpenWindow(Of Global.Manta2_Control_Software.Graphs)()
        ' currentStart moves when a point is added, so waiting for it to change ensures the graphs
        ' have taken at least one reading.
        Dim start = Ui.Run(Function() graphs.currentStart)
        Assert.True(Ui.WaitFor(Function() graphs.currentStart <> start, 5))
        Ui.Run(Sub()
                   ' Leaving out Date, Time and the blank last column gives one graph per
                   ' parameter.
                   Assert.Equal(Main().ListView1.Columns.Count - 3, graphs.GraphArray.Length)
                   Assert.Equal("SpCond uS/cm", graphs.GraphArray(2).sensorTitle)
                   ' Each graph holds its column of the newest reading.
                   Dim newest = Main().ListView2.Items(0)
                   ' currentStart is the next slot to write, so the newest point is one before it;
                   ' when it is 0 the newest sits at index NUMOFPOINTS.
                   Dim last = If(graphs.currentStart = 0, graphs.GraphArray(0).NUMOFPOINTS, graphs.currentStart - 1)
                   ' Graph 1 is pH, sub-item 3 of the strip (0 date, 1 time, 2 temperature),
                   ' parsed with the invariant culture.
                   Assert.Equal(Decimal.Parse(newest.SubItems(3).Text, Globalization.CultureInfo.InvariantCulture), graphs.GraphArray(1).dataSet(last))
                   ' Four points to the width. Not yet full, the curve starts at the first reading;
                   ' full, it runs from the oldest over the wrap to the newest.
                   Dim g = graphs.GraphArray(0)
                   ' Saves the start and the full flag (as 1 or 0) and the data, so the real graph
                   ' can be put back afterwards.
                   Dim kept = {graphs.currentStart, If(graphs.graphArrayFull, 1, 0)}
                   Dim keptData = CType(g.dataSet.Clone(), Decimal())
                   ' Four points, with values 10 to 14 in slots 0 to 4, put each point on a whole
                   ' number of spacings from the left.
                   g.NUMOFPOINTS = 4
                   For i = 0 To 4
                       g.dataSet(i) = 10 + i
                   Next
                   Dim drawn = Function(first As Integer, full As Boolean, segment As Double) As Boolean
                                   graphs.currentStart = first
                                   graphs.graphArrayFull = full
                                   g.Refresh()
                                   Return Inked(g, segment)
                               End Function
                   ' Start 3, not full: points 0 to 2 span two spacings, so 1.5 is inked and 2.5
                   ' is blank; full, at start 2 or 0, the curve spans all four, so 3.5 is inked.
                   Dim seen = {drawn(3, False, 1.5), drawn(3, False, 2.5), drawn(2, True, 3.5), drawn(0, True, 3.5)}
                   ' Restored before asserting, so a failure doesn't leave the graph shrunk for
                   ' the graphs still running.
                   g.NUMOFPOINTS = 100
                   keptData.CopyTo(g.dataSet, 0)
                   graphs.currentStart = kept(0)
                   graphs.graphArrayFull = kept(1) = 1
                   Assert.Equal({True, False, True, True}, seen)
                   graphs.Close()
                   Assert.False(graphs.Visible)
               End Sub)
    End Sub

    ''' <summary>Whether the graph shows a drawn (dark) pixel in its plot, at that many point spacings from its left.</summary>
    Private Shared Function Inked(ByVal g As Global.Manta2_Control_Software.Graph, ByVal spacings As Double) As Boolean
        ' Samples a one-pixel column at plot.Left + spacings × plot.Width / NUMOFPOINTS; a plot
        ' 400 wide with 4 points at 1.5 spacings gives 150 pixels from the left.
        Dim plot = g.GraphPicture1.Bounds
        Using shot As New Drawing.Bitmap(1, plot.Height)
            Using screen = Drawing.Graphics.FromImage(shot)
                ' Copies from the screen, so the graph must be visible and uncovered when this
                ' runs.
                screen.CopyFromScreen(g.PointToScreen(New Drawing.Point(CInt(plot.Left + spacings * plot.Width / g.NUMOFPOINTS), plot.Top)), Drawing.Point.Empty, shot.Size)
            End Using
            ' Any pixel in the column with brightness under 0.5 counts as drawn.
            Return Enumerable.Range(0, plot.Height).Any(Function(y) shot.GetPixel(0, y).GetBrightness() < 0.5)
        End Using
    End Function

    <Fact>
    Public Sub SettingsAreKeptForTheNextRun()
        Ui.Run(Sub() Main().ScrollInterval2.PerformClick())
        Assert.True(Ui.WaitFor(AddressOf Connected, 5))
        Ui.Run(Sub()
                   ' Set before Close, so closing saves it with the chosen interval.
                   Main().savedSettings.SnapshotFileLocation = "kept.csv"
                   Main().Close()
               End Sub)
        ' The next run starts on the saved port and interval.
        Ui.Run(Sub() Main().Show())
        ' Forty seconds, the same as allowed for a rescan of the ports.
        Assert.True(Ui.WaitFor(AddressOf Connected, 40))
        Ui.Run(Sub()
                   Assert.Equal(ProgramFixture.Folder & "/COM7", Main().ToolStripStatusLabel6.Text)
                   Assert.Equal("kept.csv", Main().savedSettings.SnapshotFileLocation)
                   Assert.True(Main().ScrollInterval2.Checked)
                   ' Clears the snapshot location and picks preset 1 again, so the tests that
                   ' follow start from it.
                   Main().savedSettings.SnapshotFileLocation = Nothing
                   Main().ScrollInterval1.PerformClick()
               End Sub)
        Assert.True(Ui.WaitFor(AddressOf Connected, 5))
    End Sub
End Class
