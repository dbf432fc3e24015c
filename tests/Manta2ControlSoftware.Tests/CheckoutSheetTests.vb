Imports System.Drawing
Imports System.IO
Imports Manta2_Control_Software
Imports NPOI.HSSF.UserModel
Imports Xunit

<Collection("Program")>
Public Class CheckoutSheetTests
    ' SetupFileDir: Mono takes its "\" as ordinary characters, a file-name prefix in the working folder.
    Private Const Folder As String = "Z:\Operations\Snap shots & Log files\NewMantaSetup\"
    Private ReadOnly fixture As ProgramFixture
    ''' <summary>
    ''' This holds the checkout window that the current test opened; CloseSheet closes it.
    ''' </summary>
    Private sheet As NewMantaSetup

    Public Sub New(ByVal fixture As ProgramFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>A workbook with the given sheets whose first sheet holds the values down one column.</summary>
    Private Shared Sub MakeBook(ByVal name As String, ByVal col As Integer, ByVal values() As String, ByVal ParamArray sheets() As String)
        ' Sheets are made in the order given, and the values go into rows 0 and up of one column
        ' of the first sheet; File.Create replaces any earlier workbook, so each opening starts
        ' from fresh files.
        Dim book As New HSSFWorkbook()
        For Each s In sheets
            book.CreateSheet(s)
        Next
        For r = 0 To values.Length - 1
            book.GetSheetAt(0).CreateRow(r).CreateCell(col).SetCellValue(values(r))
        Next
        Using fs = File.Create(Folder & name)
            book.Write(fs)
        End Using
    End Sub

    ''' <summary>
    ''' The stream closes once the workbook is read, so the file is free for the program's next
    ''' write.
    ''' </summary>
    Private Shared Function Book(ByVal name As String) As HSSFWorkbook
        Using fs = File.OpenRead(Folder & name)
            Return New HSSFWorkbook(fs)
        End Using
    End Function

    ''' <summary>Opens the sheet from the Setup menu on fresh workbooks of the connected serial. The
    ''' tap-water rows come with the "p" of an opening that does not expand the sheet first.</summary>
    Private Sub OpenSheet(Optional ByVal rows As Boolean = False, Optional ByVal serial As String = "12345678", Optional ByVal byShortcut As Boolean = False)
        ' With rows, there are up to two openings: if the first has no tap-water boxes, the sheet
        ' is closed and opened once more.
        For tries = 1 To If(rows, 2, 1)
            If tries = 2 Then CloseSheet()
            ' Serial "12345678" gives "5678.xls". Column 26 is AA, so its rows 1 to 5 hold the
            ' sales order, serial, model, "760" and the log name.
            MakeBook(serial.Substring(4) & ".xls", 26, {"SO-4711", serial, "Manta+35", "760", "5678L.log"}, "Setup", "Tank Log", "Cal Log", "Comments", "Sensor Pic")
            ' The master list starts empty, with only its one sheet.
            MakeBook("MasterList.xls", 0, {}, "sheet1")
            Ui.Run(Sub() Ui.Forms.NewMantaSetup.mantaBatch = serial)
            If byShortcut Then
                Shortcut(Ui.Forms.Main)
            Else
                Ui.Post(Sub() Ui.Forms.Main.SetupToolStripMenuItem.PerformClick())
            End If
            sheet = Ui.OpenWindow(Of NewMantaSetup)()
            Ui.Run(Sub() sheet.Location = Point.Empty) ' on screen whole, for its screenshots
            ' Waiting for main's command queue to drain lets the commands sent on opening finish
            ' before the test goes on.
            Assert.True(Ui.WaitFor(Function() Ui.Forms.Main.commandsToExecute = ""))
            If rows AndAlso TapBox("Temp deg C") IsNot Nothing Then Return
        Next
        ' This is only reached with rows after both openings lacked the boxes; without rows it
        ' passes.
        Assert.False(rows, "no tap-water rows")
    End Sub

    ''' <summary>Ctrl+Alt+S typed in a window, as its message loop hands the key to it.</summary>
    Private Shared Sub Shortcut(ByVal window As Form)
        Dim keys = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Alt Or Windows.Forms.Keys.S
        ' ProcessCmdKey is protected, so it is called by reflection with a WM_KEYDOWN (&H100)
        ' message for S and the Ctrl+Alt keys; posting it keeps the test free to find any window
        ' the key opens.
        Ui.Post(Sub() GetType(Control).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(window, {Message.Create(window.Handle, &H100, New IntPtr(Windows.Forms.Keys.S), IntPtr.Zero), keys}))
    End Sub

    Private Sub CloseSheet()
        Ui.Run(Sub()
                   ' The custom message box is hidden first, as it may still stand over the sheet
                   ' from an earlier step.
                   Ui.Forms.CustomMessageBox.Hide()
                   sheet.Close()
               End Sub)
        ' Its ShowDialog must have returned before the next opening calls it again.
        Assert.True(Ui.WaitFor(Function() Ui.Forms.Main.commandsToExecute = "" AndAlso Not sheet.Modal))
    End Sub

    Private Function TapBox(ByVal param As String) As Control
        ' Nothing comes back when no box matches; param.Equals(c.Tag) is False for an empty or
        ' non-string Tag rather than failing.
        Return Ui.Run(Function() sheet.Controls.Cast(Of Control)().FirstOrDefault(Function(c) TypeOf c Is TextBox AndAlso c.Name.StartsWith("TextBoxTapWater") AndAlso param.Equals(c.Tag)))
    End Function

    <Fact>
    Public Sub OpeningLoadsColumnAAQueuesPAndExpandsForItsSerial()
        ' The mark is the length of the received text so far, so ReceivedSince(mark) holds only
        ' what this opening sent.
        Dim mark = fixture.Received.ToString().Length
        ' Serial "87651357" makes the opening load "1357.xls", and the shortcut path is used
        ' instead of the menu.
        OpenSheet(serial:="87651357", byShortcut:=True)
        Dim fields = Ui.Run(Function() {sheet.TextBox1.Text, sheet.TextBox5.Text, sheet.TextBox3.Text, sheet.TextBox2.ReadOnly.ToString()})
        ' A sheet that expands for its serial grows to a height of 800.
        Dim expanded = Ui.WaitFor(Function() sheet.Height = 800, 5)
        CloseSheet()
        Assert.Equal({"SO-4711", "Manta+35", "760", "True"}, fields)
        Assert.True(expanded, "the sheet stayed collapsed")
        ' Carriage returns are dropped so that the "p" line matches whichever line ending was
        ' sent.
        Assert.Contains("< p" & vbLf, fixture.ReceivedSince(mark).Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub OnlyAnEightDigitSerialNamesLogFileAndWorkbook()
        OpenSheet()
        Dim logName = Ui.Forms.Main.logFileName
        Dim names = Ui.Run(Function()
                               ' A seven-digit serial leaves the log and workbook names at "5678";
                               ' only "87654321" turns them to "4321", and main's logFileName as
                               ' well.
                               sheet.TextBox2.Text = "8765432"
                               Dim seven = sheet.TextBox4.Text & " " & sheet.SetupFileName
                               sheet.TextBox2.Text = "87654321"
                               Dim eight = sheet.TextBox4.Text & " " & sheet.SetupFileName & " " & Ui.Forms.Main.logFileName
                               ' The serial and main's log name are set back, so later tests open
                               ' the same files.
                               sheet.TextBox2.Text = "12345678"
                               Ui.Forms.Main.logFileName = logName
                               Return {seven, eight}
                           End Function)
        CloseSheet()
        Assert.Equal({"5678L.log 5678.xls", "4321L.log 4321.xls 4321L.log"}, names)
    End Sub

    <Fact>
    Public Sub TapWaterBoxesShowReadingsColouredByLimits()
        OpenSheet(True)
        Dim boxes = {TapBox("Temp deg C"), TapBox("Turb NTU"), TapBox("Depth m")}
        ' The boxes are filled by readings that come in after the opening, so the test waits for
        ' all three.
        Assert.True(Ui.WaitFor(Function() boxes.All(Function(b) b.Text <> "")))
        Dim colours = Ui.Run(Function() boxes.Select(Function(b) b.BackColor).ToArray())
        Dim temp = Ui.Run(Function() Val(boxes(0).Text))
        CloseSheet()
        ' Temp 22.5 within 20 to 30, turbidity 1.2 under its minimum 2, depth without limits.
        Assert.Equal({Color.Green, Color.Red, Color.Green}, colours)
        Assert.InRange(temp, 20, 30)
    End Sub

    <Fact>
    Public Sub LimitsWindowCarriesEditedLimitsToTheSheet()
        OpenSheet(True)
        ' Ctrl+Alt+S typed in the sheet opens the limits window.
        Shortcut(sheet)
        Dim limits = Ui.OpenWindow(Of Min_Max_Setup)()
        Dim turbMin = Ui.Run(Function() limits.Controls.Cast(Of Control)().First(Function(c) c.Name.StartsWith("TextBoxTapWaterMin") AndAlso "Turb NTU".Equals(c.Tag)))
        Ui.Run(Sub()
                   ' A turbidity minimum of 0 puts the reading of 1.2 within limits, so its box
                   ' should turn green.
                   turbMin.Text = "0"
                   limits.OKButton.PerformClick()
               End Sub)
        ' The sheet has a label with the same name as the limits box, and it should show the new
        ' minimum.
        Dim label = Ui.Run(Function() sheet.Controls(turbMin.Name).Text)
        Dim turb = TapBox("Turb NTU")
        Dim green = Ui.WaitFor(Function() turb.BackColor = Color.Green)
        CloseSheet()
        Assert.Equal("0", label)
        Assert.True(green)
    End Sub

    <Fact>
    Public Sub SensorPhotoLandsInSensorPicSheet()
        OpenSheet()
        ' Button6 opens the photo window, so its click is posted.
        Ui.Post(Sub() sheet.Button6.PerformClick())
        Dim photo = Ui.OpenWindow(Of Form1)()
        Ui.Run(Sub() photo.Button1.PerformClick())
        Assert.True(Ui.WaitFor(Function() Not photo.Modal))
        CloseSheet()
        ' The workbook is read after the sheet has closed, and the Sensor Pic sheet should hold
        ' exactly one drawing.
        Dim pic = Book("5678.xls").GetSheet("Sensor Pic").DrawingPatriarch
        Assert.Equal(1, CType(pic, HSSFPatriarch).Children.Count)
    End Sub

    <Fact>
    Public Sub SaveWritesColumnAAAndProgramsTheInstrumentUpToRestart()
        OpenSheet(True)
        ' Only "si" lines with seven comma fields are sensors; later, field 5 goes with "pt" and
        ' field 1 with "sn".
        Dim sensors = fixture.Instrument.Answer("si").Split(CChar(vbLf)).Select(Function(l) l.Trim().Split(","c)).Where(Function(f) f.Length = 7).ToArray()
        ' The Sensors & Parameter List step makes a box for each serialized sensor's serial.
        Ui.Post(Sub() sheet.Button12.PerformClick())
        Dim info = Ui.OpenWindow(Of SensorInfo)()
        Dim mark = fixture.Received.ToString().Length
        Ui.Run(Sub() info.OKbutton.PerformClick())
        ' Boxes from earlier "si" replies may stand already: the steps after OK must have ended.
        Assert.True(Ui.WaitFor(Function() Ui.Forms.Main.commandsToExecute = "" AndAlso fixture.Instrument.IsScrolling AndAlso fixture.ReceivedSince(mark).Contains("< scroll -on"), 30))
        ' The mark is set again, so sent holds only the save's exchange.
        mark = fixture.Received.ToString().Length
        Dim scan As Timer = Nothing
        Ui.Run(Sub()
                   ' A link that has just come back restarts the port scan; its ticks leave the programming alone.
                   scan = Ui.MainTimer("initTimeoutTimer")
                   scan.Start()
                   ' TURB boxes get TB-0999, HDO boxes get HDO-0555, and every other parameter box
                   ' gets DP-0777.
                   For Each box In sheet.Controls.Cast(Of Control)().Where(Function(c) c.Name.StartsWith("TextBoxParam"))
                       box.Text = If(box.Name.EndsWith("TURB"), "TB-0999", If(box.Name.EndsWith("HDO"), "HDO-0555", "DP-0777"))
                   Next
                   sheet.DOHeatNo.Text = "H-12"
                   sheet.DOCapNo.Text = "C-34"
                   sheet.TextBox1.Text = "SO-9"
                   ' A CDOM board's serial has its own row, not the DO one.
                   sheet.Controls.Add(New TextBox With {.Name = "TextBoxParamCDOM", .Text = "CD-0888"})
                   sheet.Button3.PerformClick()
                   ' The added CDOM box is removed again once the save has read it.
                   sheet.Controls.RemoveByKey("TextBoxParamCDOM")
               End Sub)
        ' The last step would restart the program: the test takes it off the queue.
        Dim restart = Ui.WaitFor(Function()
                                     ' The queue and settingSNs are cleared and the scan timer is
                                     ' stopped, so nothing acts on the restart.
                                     If Ui.Forms.Main.commandsToExecute <> "restart" Then Return False
                                     Ui.Forms.Main.commandsToExecute = ""
                                     Ui.Forms.Main.settingSNs = False
                                     scan.Stop()
                                     Return True
                                 End Function, 90)
        Dim sent = ""
        ' This wait is not asserted: the asserts below on sent show whether both exits came.
        Ui.WaitFor(Function()
                       ' CR is dropped and LF turns into "|", so the whole exchange is one string
                       ' to search.
                       sent = fixture.ReceivedSince(mark).Replace(vbCr, "").Replace(vbLf, "|")
                       Return sent.EndsWith("< exit|< exit|")
                   End Function, 5)
        For Each f In sensors ' the sensors' own serials back, and scrolling that "pt" stopped
            fixture.Instrument.Answer("pt " & f(5))
            fixture.Instrument.Answer("sn " & f(1))
            fixture.Instrument.Answer("exit")
        Next
        Ui.Run(Sub() Ui.Forms.Main.TurnOnScrolling())
        CloseSheet()
        Dim setup = Book("5678.xls").GetSheet("Setup")
        Assert.True(restart)
        ' Each sensor's port with its typed serial; depth is left out.
        Assert.Contains("< bp 760|< wconfig|< log -f 5678L.log|< wconfig|< pt 4|< se 0|< sn HDO-0555|< cf w|", sent)
        Assert.EndsWith("|< exit|< pt 5|< se 0|< sn TB-0999|< cf w|< exit|< exit|", sent)
        ' The depth sensor's serial is not sent.
        Assert.DoesNotContain("< pt 6|", sent)
        Assert.Equal("SO-9", setup.GetRow(0).GetCell(26).StringCellValue)
        ' FieldNames counts rows from 1, so DepthSN - 1 is the row index; the five rows run from
        ' DepthSN to TurbSN.
        Dim rows = Enumerable.Range(NewMantaSetup.FieldNames.DepthSN - 1, 5).Select(Function(r) setup.GetRow(r).GetCell(26).StringCellValue).ToArray()
        Assert.Equal({"DP-0777", "H-12", "C-34", "HDO-0555", "TB-0999"}, rows) ' DepthSN to TurbSN
        Assert.Equal("CD-0888", setup.GetRow(NewMantaSetup.FieldNames.CDOMSN - 1).GetCell(26).StringCellValue)
        ' The Setup sheet should hold one drawing after the save.
        Assert.Equal(1, CType(setup.DrawingPatriarch, HSSFPatriarch).Children.Count)
    End Sub

    <Fact>
    Public Sub SaveLogAndCalFilesFillsTheirSheets()
        OpenSheet()
        ' A record whose text holds "od" (Iodide) is a record like any other.
        Dim files = DirectCast(GetType(InstrumentStandIn.Instrument).GetField("files", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fixture.Instrument), SortedDictionary(Of String, String))
        files("CAL.LOG") &= "06/02/24,08:15:00,Iodide_mg/L,1.00" & vbCrLf
        Ui.Run(Sub() sheet.Button8.PerformClick())
        Dim box = Ui.OpenWindow("MessageBoxForm")
        Ui.Run(Sub() box.Close())
        CloseSheet()
        Dim wb = Book("5678.xls")
        ' The tank log's header goes in row 0 and its first record below it.
        Assert.Equal("Temp_deg_C", wb.GetSheet("Tank Log").GetRow(0).GetCell(2).StringCellValue)
        Assert.Equal("06/03/24", wb.GetSheet("Tank Log").GetRow(1).GetCell(0).StringCellValue)
        Assert.Equal("pH_units", wb.GetSheet("Cal Log").GetRow(1).GetCell(2).StringCellValue)
        ' The added Iodide record is the last row of the Cal Log.
        Assert.Equal("Iodide_mg/L", wb.GetSheet("Cal Log").GetRow(wb.GetSheet("Cal Log").LastRowNum).GetCell(2).StringCellValue)
    End Sub

    <Fact>
    Public Sub SaveAllAndCloseAppendsTheSummaryRowAndCloses()
        OpenSheet()
        ' The master list has a header and one unit, so the new summary row lands at index 2.
        MakeBook("MasterList.xls", 0, {"SN", "00001111"}, "sheet1")
        Ui.Run(Sub()
                   sheet.TextBox16.Text = "JD"
                   sheet.TextBox19.Text = "12/20/26"
                   ' Each line of the comment box becomes its own row in Comments, after the name
                   ' and date rows.
                   sheet.TextBox13.Text = "Good unit, all green" & vbCrLf & "DO cap replaced"
                   sheet.Button11.PerformClick()
               End Sub)
        ' The sheet is hidden at once, while its ShowDialog returns only later.
        Assert.False(Ui.Run(Function() sheet.Visible))
        Assert.True(Ui.WaitFor(Function() Not sheet.Modal))
        Dim row = Book("MasterList.xls").GetSheet("sheet1").GetRow(2)
        Assert.Equal({"12345678", "SO-4711", "Manta+35", "12/20/26"}, Enumerable.Range(0, 4).Select(Function(i) row.GetCell(i).StringCellValue).ToArray())
        Dim comments = Book("5678.xls").GetSheet("Comments")
        ' Cells are trimmed at the end and joined with "|", so each row compares as one string.
        Dim cells = Enumerable.Range(0, 4).Select(Function(r) comments.GetRow(r).Cells.Select(Function(c) c.StringCellValue.TrimEnd()))
        Assert.Equal({"Sales Check Name|JD", "Shipped Date|12/20/26", "Good unit, all green", "DO cap replaced"}, cells.Select(Function(c) String.Join("|", c)).ToArray())
    End Sub

    <Fact>
    Public Sub ZoomButtonsScaleTheControls()
        OpenSheet()
        Dim widths = Ui.Run(Function()
                                Dim w0 = sheet.Button12.Width
                                ' Button1 scales the controls by 1.09 and Button4 by 0.9, so the
                                ' last width is compared with the zoomed one; 1.09 × 0.9 is not 1.
                                ' The ±1 allows for rounding.
                                sheet.Button1.PerformClick()
                                Dim w1 = sheet.Button12.Width
                                sheet.Button4.PerformClick()
                                Return {w0, w1, sheet.Button12.Width}
                            End Function)
        CloseSheet()
        Assert.InRange(widths(1), CInt(widths(0) * 1.09) - 1, CInt(widths(0) * 1.09) + 1)
        Assert.InRange(widths(2), CInt(widths(1) * 0.9) - 1, CInt(widths(1) * 0.9) + 1)
    End Sub

    <Fact>
    Public Sub EachHelpButtonShowsItsHelpAndGivesTheSheetBack()
        OpenSheet()
        ' The help buttons are listed in the order of their help numbers 1 to 6.
        Dim buttons = Ui.Run(Function() {sheet.Button14, sheet.Button13, sheet.Button7, sheet.Button5, sheet.Button9, sheet.Button10})
        For n = 1 To 6
            Dim b = buttons(n - 1)
            ' Each help window is modal, so the click is posted.
            Ui.Post(Sub() b.PerformClick())
            Dim help = Ui.OpenWindow(Of CustomParameterHelp)()
            Assert.StartsWith("Help " & n & " - ", Ui.Run(Function() help.TextBox1.Text))
            Ui.Run(Sub() help.Button2.PerformClick())
            ' Closing the help should end its modal state and enable the sheet again.
            Assert.True(Ui.WaitFor(Function() Not help.Modal AndAlso sheet.Enabled))
        Next
        CloseSheet()
    End Sub
End Class
