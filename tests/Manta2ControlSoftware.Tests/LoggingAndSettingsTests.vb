Imports System.IO
Imports System.Reflection
Imports Manta2_Control_Software
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The "Program" collection gives these tests one shared ProgramFixture, so they run one after
''' another against the same shown Main window and instrument, and most of them end by waiting for
''' the program to be idle again.
''' </summary>
<Collection("Program")>
Public Class LoggingAndSettingsTests
    Private ReadOnly fx As ProgramFixture
    ''' <summary>
    ''' True from the moment Start posts a click until that click's handler returns; a handler that
    ''' opens a modal window returns only after the window closes.
    ''' </summary>
    Private Shared running As Boolean

    Sub New(fixture As ProgramFixture)
        fx = fixture
    End Sub

    ''' <summary>The program's Main (default instances are per thread).</summary>
    Shared ReadOnly Property M As Main
        Get
            ' Main is read on the UI thread because default form instances are per thread, and the
            ' test thread would get a Main that was never shown.
            Return Ui.Run(Function() Ui.Forms.Main)
        End Get
    End Property

    ''' <summary>Starts a menu action (it may open modal windows) once the last one has returned.</summary>
    Shared Sub Start(item As ToolStripItem)
        ' Up to the default 20 seconds is allowed for the previous posted click to return before
        ' another is posted.
        Assert.True(Ui.WaitFor(Function() Not running), "the last menu action still runs")
        running = True
        ' Posted, not Run, because the click may open a modal window and not return, and Run would
        ' hold the test thread until it did.
        Ui.Post(Sub()
                    Try
                        item.PerformClick()
                    Finally
                        ' The flag is cleared even if the handler throws, so one failed action
                        ' does not block every later Start.
                        running = False
                    End Try
                End Sub)
    End Sub

    ''' <summary>
    ''' Clicks the item, then waits up to 10 seconds for a visible window of type T and returns it.
    ''' </summary>
    Shared Function Open(Of T As Form)(item As ToolStripItem) As T
        Start(item)
        Return Ui.OpenWindow(Of T)()
    End Function

    ''' <summary>
    ''' The pairs alternate control and text, e.g. (d.TextBox1, "90") sets TextBox1 to "90"; all
    ''' texts are set and the button clicked in a single UI call, and the Object parameters are late
    ''' bound, so any control with Text and any clickable control will do.
    ''' </summary>
    Shared Sub Enter(button As Object, ParamArray pairs() As Object)
        Ui.Run(Sub()
                   For i = 0 To pairs.Length - 1 Step 2
                       pairs(i).Text = pairs(i + 1)
                   Next
                   button.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Waits up to 10 seconds for a Mono message box, closes it with the given result and returns
    ''' "caption: text", e.g. ": The Logging Interval cannot be 0." for a box with an empty caption.
    ''' </summary>
    Shared Function Answer(Optional result As DialogResult = DialogResult.OK) As String
        Dim box = Ui.OpenWindow("MessageBoxForm", 10)
        Return Ui.Run(Function()
                          ' DialogResult is set before Close so the code that showed the box
                          ' receives it, as the Yes and No answers to the stop-logging question
                          ' need.
                          box.DialogResult = result
                          box.Close()
                          Return box.Text & ": " & Ui.MessageText(box)
                      End Function)
    End Function

    Sub Idle()
        ' The program counts as idle when its command queue is empty and the instrument is
        ' scrolling again.
        Assert.True(Ui.WaitFor(Function() M.commandsToExecute = "" AndAlso fx.Instrument.IsScrolling))
    End Sub

    ''' <summary>Waits for a reading, so that the next reply does not meet one, and restarts the
    ''' keep-alive timer, so that no keep-alive's reply meets it either.</summary>
    Shared Sub AfterRow()
        ' The row count is taken first so the wait is for a new row; WaitFor's result is ignored,
        ' so after 5 seconds without a row the method goes on.
        Dim n = Ui.Run(Function() M.ListView1.Items.Count)
        Ui.WaitFor(Function() M.ListView1.Items.Count > n, 5)
        Ui.Run(Sub()
                   Dim keepAlive = Ui.MainTimer("keepAliveTimer")
                   ' Stop then Start makes the interval count from now; a disabled timer is left
                   ' disabled.
                   If keepAlive.Enabled Then
                       keepAlive.Stop()
                       keepAlive.Start()
                   End If
               End Sub)
    End Sub

    ''' <summary>
    ''' preset picks a radio button on the opened dialog, file goes into TextBox2, and status is the
    ''' interval text expected at the end of ToolStripStatusLabel4, e.g. "5 min".
    ''' </summary>
    Sub SetLogging(preset As Func(Of LoggingSetup, RadioButton), file As String, status As String)
        Dim d = Open(Of LoggingSetup)(M.LoggingIntervalToolStripMenuItem)
        Enter(preset(d))
        Enter(d.OK, d.TextBox2, file)
        Assert.True(Ui.WaitFor(Function() M.ToolStripStatusLabel4.Text.EndsWith(status) AndAlso M.ToolStripStatusLabel5.Text.EndsWith(file)))
        ' A doubled quote inside a VB string is one quote, so for t4.log the instrument's log
        ' answer must contain "t4.log" every 5 min.
        Assert.Contains("""" & file & """ every " & status, fx.Instrument.Answer("log"))
        Idle()
    End Sub

    <Fact>
    Sub LoggingSetupRefusesMistakesAndSetsIntervalAndFile()
        Dim d = Open(Of LoggingSetup)(M.LoggingIntervalToolStripMenuItem)
        ' OK is posted because the refusal comes as a modal message box, which Answer then closes.
        Enter(d.RadioButtonCustom, d.TextBox1, "0")
        Ui.Post(Sub() d.OK.PerformClick())
        Assert.Equal(": The Logging Interval cannot be 0.", Answer())
        ' A preset picked after seconds were typed in the custom box is taken, where seconds are not.
        Dim keptCanLogInSeconds = Ui.Run(Function() M.canLogInSeconds)
        Ui.Run(Sub() M.canLogInSeconds = False)
        Enter(d.RadioButton5min, d.TextBox1, "30s", d.TextBox2, "")
        Ui.Post(Sub() d.OK.PerformClick())
        Assert.Equal(": The Log file name cannot be empty.", Answer())
        Ui.Run(Sub() M.canLogInSeconds = keptCanLogInSeconds)
        ' A refused OK leaves the dialog open, so Cancel closes it.
        Assert.True(Ui.Run(Function() d.Visible))
        Enter(d.Cancel)
        SetLogging(Function(s) s.RadioButton5min, "t4.log", "5 min")
        d = Open(Of LoggingSetup)(M.LoggingIntervalToolStripMenuItem)
        Enter(d.RadioButtonCustom, d.TextBox1, "90")
        Enter(d.OK)
        ' A custom 90 is taken as minutes and shown as 1 hr 30 min.
        Assert.True(Ui.WaitFor(Function() M.ToolStripStatusLabel4.Text = "| Log Interval: 1 hr 30 min"))
        Idle()
        SetLogging(Function(s) s.RadioButton15min, "5678L.log", "15 min")
    End Sub

    <Fact>
    Sub LoggingChangeWhileLoggingAsksToStopIt()
        ' Clicking Logging turns logging on, so opening the interval setup then asks whether to
        ' stop it.
        Enter(M.Logging)
        Idle()
        Start(M.LoggingIntervalToolStripMenuItem)
        ' No keeps logging on and no setup dialog is shown, as the instrument's log answer
        ' confirms.
        Assert.Contains("Stop logging", Answer(DialogResult.No))
        Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of LoggingSetup)().Any(Function(f) f.Visible)))
        Assert.StartsWith("Logging on", fx.Instrument.Answer("log"))
        Start(M.LoggingIntervalToolStripMenuItem)
        ' Yes stops logging, so the button ends in "OFF" and the instrument reports "Logging off",
        ' and the setup dialog opens and is cancelled.
        Answer(DialogResult.Yes)
        Dim d = Ui.OpenWindow(Of LoggingSetup)()
        Assert.True(Ui.WaitFor(Function() M.Logging.Text.EndsWith("OFF") AndAlso fx.Instrument.Answer("log").StartsWith("Logging off")))
        Enter(d.Cancel)
        Idle()
    End Sub

    <Fact>
    Sub ClockIsSetAsTypedOrSyncedToPc()
        ' AfterRow first, so the time command's reply arrives after the next reading and not with
        ' it.
        AfterRow()
        Dim d = Open(Of DateTimeSet)(M.SetMantaTimeToolStripMenuItem)
        Enter(d.Button1, d.Hour, "3", d.Minute, "4", d.Second, "5")
        ' Only "03:04:0" is compared because the seconds run on after 5 was set, e.g. 03:04:05 or
        ' 03:04:07.
        Assert.True(Ui.WaitFor(Function() fx.Instrument.Answer("time").StartsWith("03:04:0")))
        Enter(Open(Of DateTimeSet)(M.SetMantaTimeToolStripMenuItem).Sync)
        ' The first 8 characters are hh:mm:ss, and a time within 5 seconds of the PC's counts as
        ' synced.
        Assert.True(Ui.WaitFor(Function() Math.Abs((Date.Parse(fx.Instrument.Answer("time").Substring(0, 8)) - Now).TotalSeconds) < 5))
        Idle()
    End Sub

    ''' <summary>
    ''' Waits for the dialog to fill BPTextBox from the instrument, keeps that read value, sets the
    ''' new one and returns the read value, so each call returns what the previous call set.
    ''' </summary>
    Function ChangeBp(value As String) As String
        Dim d = Open(Of SetBP)(M.SetBPToolStripMenuItem)
        Assert.True(Ui.WaitFor(Function() d.BPTextBox.Text <> ""))
        Dim read = Ui.Run(Function() d.BPTextBox.Text)
        Enter(d.OK, d.BPTextBox, value)
        Idle()
        Return read
    End Function

    <Fact>
    Sub BpIsReadIntoItsBoxAndSet()
        ' The first read is the instrument's 760.0, the second reads back 745.5, and 760 is set
        ' again at the end.
        Assert.Equal("760.0", ChangeBp("745.5"))
        Assert.Equal("745.5", ChangeBp("760"))
    End Sub

    <Fact>
    Sub VersionAndAboutShowTheirValues()
        Dim v = Open(Of VersionForm)(M.Manta2VersionToolStripMenuItem)
        Assert.Equal({"12345678", "7.10"}, Ui.Run(Function() {v.SerialNumber.Text, v.Version.Text.Trim()}))
        Enter(v.OK)
        Dim a = Open(Of AboutBox1)(M.ControlSoftwareVersionToolStripMenuItem)
        ' The About box's product name must equal Main's title, and its version must be "Version "
        ' followed by ProdVer.
        Assert.True(Ui.Run(Function() a.LabelProductName.Text = M.Text AndAlso a.LabelVersion.Text = "Version " & M.ProdVer))
        Enter(a.OKButton)
    End Sub

    <Fact>
    Sub CommandPromptSendsTypedCommandAndListsReply()
        Dim c = Open(Of CommandPrompt)(M.CommandPromptToolStripMenuItem)
        ' The queue must be empty first, so the typed command is not sent among queued ones.
        Assert.True(Ui.WaitFor(Function() M.commandsToExecute = ""))
        Enter(c.Send, c.TextBox1, "sn")
        ' A listed reply line ends with two spaces after a colon and then the line, e.g. ":
        ' SN=12345678"; the "*>" prompt marks the end of the reply.
        Dim listed = Function(line As String) c.ListBox2.Items.Cast(Of String)().Any(Function(s) s.EndsWith(":  " & line))
        Assert.True(Ui.WaitFor(Function() listed("SN=12345678") AndAlso listed("*>")))
        Enter(c.CloseButton)
        Idle()
    End Sub

    Shared Function DeleteParameter(name As String) As String
        Dim d = Open(Of DelCustomParameter)(M.DeleteACustomParameterToolStripMenuItem)
        ' AfterRow runs once the dialog is open and before OK, so the delete reply does not meet a
        ' reading.
        AfterRow()
        Enter(d.OK, d.TextBox1, name)
        Return Answer()
    End Function

    <Fact>
    Sub CustomParameterIsCreatedWithHelpAndDeleted()
        Dim c = Open(Of CustomParameter)(M.ToolStripMenuItem1)
        Ui.Post(Sub() c.Help.PerformClick())
        Dim h = Ui.OpenWindow(Of CustomParameterHelp)()
        ' The help lists names one per line, so Temp_deg_C between line breaks is a whole name.
        Assert.Contains(vbCrLf & "Temp_deg_C" & vbCrLf, Ui.Run(Function() h.TextBox1.Text))
        Enter(h.Button2)
        AfterRow()
        ' The formula gives Fahrenheit from Celsius, e.g. 20 gives 68.
        Enter(c.OK, c.TextBox1, "TempF", c.TextBox2, "Temp_deg_C*1.8+32")
        Assert.StartsWith("Success: Parameter created.", Answer())
        Assert.StartsWith("Error: Parameter not deleted.", DeleteParameter("Nope"))
        Assert.StartsWith("Success: Parameter deleted.", DeleteParameter("TempF"))
        Idle()
    End Sub

    <Fact>
    Sub DebugScrollShowsSensorValuesUntilClosed()
        ' Enter with no pairs only clicks the "HDO 4" item in the Debug Scroll submenu.
        Enter(Ui.Run(Function() M.DebugScrollMenuItem.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "HDO 4")))
        Dim d = Ui.OpenWindow(Of DebugScrolling)()
        Assert.True(Ui.WaitFor(Function() d.TextBox1.Text.StartsWith("dv: "), 10))
        Enter(d.CloseButton)
        Idle()
    End Sub

    <Fact>
    Sub DebugMenuAppendsReceivedLinesToTheLogFile()
        ' The log file is deleted first so that only lines written during this test are checked.
        Dim log = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments), "errorLog.txt")
        File.Delete(log)
        Enter(M.DebugToolStripMenuItem)
        Try
            ' Expects "Read: " with a LF line end, followed by a "#DATA: " line.
            Assert.True(Ui.WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log).Contains("Read: " & vbLf & "#DATA: ")))
        Finally
            ' DebugMode is a private field, cleared by reflection on the UI thread; this runs, and
            ' the file is deleted, even when the wait fails.
            Ui.Run(Sub() GetType(Main).GetField("DebugMode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(M, False))
            File.Delete(log)
        End Try
    End Sub

    <Fact>
    Sub PdaPartnersAreListedOrTheirAbsenceReported()
        Const key As String = "SOFTWARE\MICROSOFT\WINDOWS CE SERVICES\PARTNERS"
        Registry.CurrentUser.CreateSubKey(key & "\P1").SetValue("DisplayName", "Boat PDA")
        Registry.CurrentUser.CreateSubKey(key & "\P2").SetValue("DisplayName", "Field PDA")
        Try
            Start(M.CopyPDAFilesToPC)
            ' Each partner's DisplayName is followed by a comma, including the last, and the
            ' caption is empty.
            Assert.Equal(": Found Boat PDA,Field PDA,", Answer())
        Finally
            ' The whole partners key is removed, so the second click finds none and reports a
            ' transfer error.
            Registry.CurrentUser.DeleteSubKeyTree(key)
        End Try
        Start(M.CopyPDAFilesToPC)
        Assert.StartsWith("Transfer Error: ", Answer())
    End Sub

    ' A second window, opened beside restart.bat, with no ports: neither it nor its restart meets the instrument.
    <Fact>
    Sub RestartRunsRestartBatWhichStartsTheProgramAgain()
        ' The current directory and MONO_REGISTRY_PATH are process-wide, so both are saved here
        ' and restored in the Finally block.
        Dim cwd = Environment.CurrentDirectory
        Dim regPath = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")
        Dim noPorts = Path.Combine(ProgramFixture.Folder, "noports")
        ' Five folders up from the test output folder, where restart.bat lies.
        Environment.CurrentDirectory = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", noPorts)
        Try
            ' A new Main, built on the UI thread, separate from the default instance the fixture
            ' shows.
            Dim w = Ui.Run(Function() New Main())
            Ui.Run(Sub() w.Show())
            Enter(w.Button2) ' the port search Main_Load began: on...
            Enter(w.Button2) ' ...and off
            Assert.True(Ui.Run(Function() w.Restart2.Visible))
            Enter(w.Restart2)
            ' Restart2 closes the window and disposes it.
            Assert.True(Ui.Run(Function() w.IsDisposed))
            ' One process within 20 seconds, and still exactly one 3 seconds later, shows the
            ' program was started again once and not repeatedly.
            Assert.True(Ui.WaitFor(Function() Restarted(noPorts).Length = 1, 20))
            Threading.Thread.Sleep(3000)
            Assert.Single(Restarted(noPorts))
        Finally
            ' Restarted processes are killed even when an assert failed.
            For Each pid In Restarted(noPorts)
                Process.GetProcessById(pid).Kill()
            Next
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", regPath)
            Environment.CurrentDirectory = cwd
        End Try
    End Sub

    ''' <summary>
    ''' Scans /proc for processes whose command line names Manta2ControlSoftware.exe and whose
    ''' environment holds MONO_REGISTRY_PATH=reg; environ entries end in NUL, so the vbNullChar
    ''' stops a longer path that starts with reg from matching.
    ''' </summary>
    Shared Function Restarted(reg As String) As Integer()
        Dim found As New List(Of Integer)
        For Each d In Directory.GetDirectories("/proc")
            Try
                ' A process that exits or cannot be read during the scan throws here and is
                ' skipped.
                If File.ReadAllText(d & "/cmdline").Contains("Manta2ControlSoftware.exe") AndAlso
                   File.ReadAllText(d & "/environ").Contains("MONO_REGISTRY_PATH=" & reg & vbNullChar) Then found.Add(CInt(Path.GetFileName(d)))
            Catch
            End Try
        Next
        Return found.ToArray()
    End Function
End Class
