Imports System.IO
Imports System.Reflection
Imports Manta2_Control_Software
Imports Xunit

<Collection("Program")>
Public Class FilesTests
    Implements IDisposable

    Private ReadOnly fx As ProgramFixture
    ''' <summary>
    ''' Each test gets its own newly created folder, uniquely named, under the fixture's folder.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(ProgramFixture.Folder, "files-" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>
    ''' kept holds the two paths the tests change, and keptCapture the capture flag; both are read
    ''' when the test object is built.
    ''' </summary>
    Private ReadOnly kept As New MantaSettingsFile, keptCapture As Boolean = Main.captureIsOn

    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        kept.SnapshotFileLocation = Main.savedSettings.SnapshotFileLocation
        kept.exportFolderLocation = Main.savedSettings.exportFolderLocation
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Puts back the paths and the capture flag after every test, so changes don't reach later
        ' tests in the collection.
        Main.savedSettings.SnapshotFileLocation = kept.SnapshotFileLocation
        Main.savedSettings.exportFolderLocation = kept.exportFolderLocation
        Main.captureIsOn = keptCapture
    End Sub

    ''' <summary>The UI thread's default Main, from any thread.</summary>
    Private ReadOnly Property Main As Global.Manta2_Control_Software.Main
        Get
            ' The lookup runs on the UI thread through Ui.Run, so it can be used from the test
            ' thread.
            Return Ui.Run(Function() Ui.Forms.Main)
        End Get
    End Property

    ''' <summary>Clicks after the queue empties, so no late reply meets a queued snapshot.</summary>
    Private Sub Click(ByVal button As Button)
        Assert.True(Ui.WaitFor(Function() Main.commandsToExecute = ""), "queue busy")
        Ui.Run(Sub() button.PerformClick())
    End Sub

    ''' <summary>Clicks the button captioned text on the open window of that type name.</summary>
    Private Sub Press(ByVal typeName As String, ByVal text As String)
        ' Finds the window by type name, for forms such as MessageBoxForm that are named only as
        ' text here.
        Dim f = Ui.OpenWindow(typeName)
        Ui.Run(Sub() f.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick())
        ' Waits until the window is both hidden and no longer modal.
        Assert.True(Ui.WaitFor(Function() Not f.Visible AndAlso Not f.Modal))
    End Sub

    ''' <summary>Types a full path into the open file dialog and saves; with no path, cancels.</summary>
    Private Sub SaveAs(ByVal dialog As FileDialog, ByVal file As String, Optional ByVal overwrite As Boolean = False)
        ' Reads the dialog's private fields form, cancelButton, fileNameComboBox and
        ' openSaveButton through reflection.
        Dim field = Function(t As Type, n As String) t.GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
        Assert.True(Ui.WaitFor(Function() CType(field(GetType(CommonDialog), "form"), Form).Visible), "no file dialog")
        Threading.Thread.Sleep(1000) ' the dialog fills its name box after it shows
        If file Is Nothing Then
            ' Posted so the test thread is not held while the dialog closes.
            Ui.Post(Sub() CType(field(GetType(FileDialog), "cancelButton"), Button).PerformClick())
            Return
        End If
        Ui.Run(Sub() CType(field(GetType(FileDialog), "fileNameComboBox"), ComboBox).Text = file)
        ' Posted because saving over an existing file opens a message box, which is answered with
        ' OK when overwrite is set.
        Ui.Post(Sub() CType(field(GetType(FileDialog), "openSaveButton"), Button).PerformClick())
        If overwrite Then Press("MessageBoxForm", "OK")
    End Sub

    Private Shared Sub SelectOnly(ByVal form As FileForm, ByVal name As String)
        ' Selects the item with that text and deselects every other one.
        Ui.Run(Sub() form.ListView1.Items.Cast(Of ListViewItem)().ToList().ForEach(Sub(i) i.Selected = i.Text = name))
    End Sub

    ''' <summary>A list as text: the column headers, then each row, split by "|".</summary>
    Private Shared Function Table(ByVal list As ListView) As String
        ' Headers "File", "Size" and one row "a.csv", "10" give "File,Size|a.csv,10".
        Return Ui.Run(Function() String.Join(",", list.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text)) & String.Concat(
            list.Items.Cast(Of ListViewItem)().Select(Function(i) "|" & String.Join(",", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text)))))
    End Function

    <Fact>
    Public Sub InstrumentFilesExportViewEmptyAndDelete()
        ' Logs to T3.LOG each second until the instrument's list no longer shows it at size 0,
        ' then turns logging off with the other file name.
        fx.Instrument.Answer("log -on -sec -i 1 -f T3.LOG") ' a second file, with rows
        Ui.WaitFor(Function() Not fx.Instrument.Answer("dir").Contains("T3.LOG,0"), 5)
        fx.Instrument.Answer("log -off -min -i 15 -f 5678L.log")
        ' Export all files: the list comes, every file is selected and each is saved where the user says.
        Ui.Post(Sub() Main.ExportAllFilesToolStripMenuItem.PerformClick())
        Dim form = Ui.OpenWindow(Of FileForm)()
        Try
            Assert.True(Ui.WaitFor(Function() Table(form.ListView1).Contains("|T3.LOG,")), "T3.LOG not listed")
            ' The instrument is not scrolling while the file list is shown.
            Assert.False(fx.Instrument.IsScrolling)
            Dim all = Ui.Run(Function() form.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
            For Each name In all
                ' Each listed file gets its own save dialog, in list order.
                SaveAs(Main.SaveFileDialog1, dir & "/" & name & ".csv")
                Assert.True(Ui.WaitFor(Function() File.Exists(dir & "/" & name & ".csv")), name)
            Next
            Press("MessageBoxForm", "OK")
            For Each name In all ' the name, then the text the instrument sent
                ' Each export holds the file name on its first line, then the instrument's reply
                ' to "getfile" without the "*>" prompt.
                Assert.Equal(name & vbCrLf & fx.Instrument.Answer("getfile " & name).Replace("*>", "").Trim(), File.ReadAllText(dir & "/" & name & ".csv"))
            Next
            ' The folder of the exports is remembered as the export folder.
            Assert.Equal(dir, Main.savedSettings.exportFolderLocation)
            ' Button6 closes the list, after which the instrument scrolls again and the queue
            ' empties.
            Ui.Run(Sub() form.Button6.PerformClick())
            Assert.True(Ui.WaitFor(Function() fx.Instrument.IsScrolling AndAlso Main.commandsToExecute = ""), "no scrolling")

            Ui.Post(Sub() Main.ManageMantaFilesToolStripMenuItem.PerformClick())
            form = Ui.OpenWindow(Of FileForm)()
            Assert.True(Ui.WaitFor(Function() Not fx.Instrument.IsScrolling AndAlso Main.commandsToExecute = ""), "no list")
            ' An export cancelled in the save dialog leaves nothing for the next one.
            SelectOnly(form, "5678L.log")
            Ui.Run(Sub() form.Button2.PerformClick())
            ' Cancelled in the save dialog; the wait on receivingFiles lets the next export start
            ' clean.
            SaveAs(Main.SaveFileDialog1, Nothing)
            Assert.True(Ui.WaitFor(Function() Not Main.receivingFiles))
            Ui.Run(Sub() form.Button2.PerformClick())
            SaveAs(Main.SaveFileDialog1, dir & "/again.csv")
            Press("MessageBoxForm", "OK")
            ' The second export of the same file must match the first one byte for byte.
            Assert.Equal(File.ReadAllText(dir & "/5678L.log.csv"), File.ReadAllText(dir & "/again.csv"))

            SelectOnly(form, "5678L.log")
            Ui.Run(Sub() form.Button3.PerformClick())
            Dim viewer = Ui.OpenWindow(Of ViewFile)()
            ' The viewer's headers are the line after the name, and its rows are the lines that
            ' follow.
            Assert.Equal(String.Join("|", File.ReadAllLines(dir & "/5678L.log.csv").Skip(1)), Table(viewer.ListView1))
            Ui.Run(Sub() viewer.Close())
            Assert.True(File.Exists(dir & "/" & all.Last() & ".csv"), "view deleted the export")

            SelectOnly(form, "T3.LOG")
            Ui.Run(Sub() form.Button7.PerformClick())
            ' Button7 empties the file; the instrument's list then shows it at size 0.
            Assert.True(Ui.WaitFor(Function() fx.Instrument.Answer("dir").Contains("T3.LOG,0")), "not emptied")
            ' Posted because the delete asks for confirmation in a modal box.
            Ui.Post(Sub() form.Button4.PerformClick())
            Press("MessageBoxForm", "OK")
            Assert.True(Ui.WaitFor(Function() Not Table(form.ListView1).Contains("|T3.LOG,")), "list not refreshed")
            Assert.DoesNotContain("T3.LOG", fx.Instrument.Answer("dir"))
        Finally
            ' Closes the list, deletes T3.LOG directly and waits for scrolling, whatever failed
            ' above.
            Ui.Run(Sub() form.Button6.PerformClick())
            fx.Instrument.Answer("delete T3.LOG")
            Assert.True(Ui.WaitFor(Function() fx.Instrument.IsScrolling AndAlso Main.commandsToExecute = ""), "no scrolling")
        End Try
    End Sub

    <Fact>
    Public Sub CalibrationRecordOpensInTheViewer()
        Ui.Run(Sub() Main.CalRecordToolStripMenuItem.PerformClick())
        Dim viewer = Ui.OpenWindow(Of ViewFile)()
        Try
            Assert.Contains("06/01/24,10:12:40,pH_units,7.00|06/01/24,10:20:05,SpCond_uS/cm,1413.0", Table(viewer.ListView1))
        Finally
            Ui.Run(Sub() viewer.Close())
        End Try
    End Sub

    Private Function Snapshot(ByVal lines As Integer) As String()
        ' Snapshot clicks once the queue is empty and waits until the file has exactly that many
        ' lines: one header plus one per row.
        Dim file = Main.savedSettings.SnapshotFileLocation
        Click(Main.TakeaSnapshot)
        Assert.True(Ui.WaitFor(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length = lines), "no snapshot row")
        Return IO.File.ReadAllLines(file)
    End Function

    <Fact>
    Public Sub SnapshotsAppendRowsUnderOneHeaderAndCancelDropsOne()
        Main.savedSettings.SnapshotFileLocation = dir & "/snap.csv"
        ' The first snapshot creates the file: header plus one row, two lines.
        Snapshot(2)
        Click(Main.TakeaSnapshotWithAnnotate)
        Dim annotate = Ui.OpenWindow(Of AnnotateForm)()
        Ui.Run(Sub() annotate.TextBox1.Text = "at the weir")
        Press("AnnotateForm", "OK")
        Click(Main.TakeaSnapshotWithAnnotate)
        Press("AnnotateForm", "Cancel")
        ' Cancel adds no row: header, plain, annotated, plain make four lines.
        Dim lines = Snapshot(4)
        Assert.Matches("^Date,Time,Temp deg C,.*,Annotation$", lines(0))
        Assert.EndsWith(",at the weir,", lines(2))
        ' the circulator field is left out: date, time, the values, an empty annotation
        Assert.Equal(lines(0).Split(","c).Length + 1, lines(3).Split(","c).Length)
        Assert.Matches("^\d\d/\d\d/\d\d,\d\d:\d\d:\d\d,[-0-9.]+,.*,,$", lines(3))
    End Sub

    Private Function OpenSnapshotFiles(ByVal item As ToolStripMenuItem) As SSFileForm
        Ui.Post(Sub() item.PerformClick())
        Return Ui.OpenWindow(Of SSFileForm)()
    End Function

    <Fact>
    Public Sub SnapshotFilesListViewSelectDeleteAndCreate()
        ' "A,B\r\n1,2\r\n" is 10 bytes, the size the list must show; y.txt is not a .csv file and
        ' is left out.
        File.WriteAllText(dir & "/x.csv", "A,B" & vbCrLf & "1,2" & vbCrLf)
        File.WriteAllText(dir & "/y.txt", "not listed")
        Main.savedSettings.exportFolderLocation = dir
        Dim form = OpenSnapshotFiles(Main.SetSnapshotLocation)
        Assert.Equal("File,Size|" & dir & "/x.csv,10", Table(form.ListView1))
        Ui.Run(Sub() form.ListView1.Items(0).Selected = True)
        Ui.Run(Sub() form.Button3.PerformClick())
        Dim viewer = Ui.OpenWindow(Of ViewFile)()
        Assert.Equal("A,B|1,2", Table(viewer.ListView1))
        Ui.Run(Sub() viewer.Close())
        ' An entry whose file is gone is reported.
        Ui.Run(Sub()
                   form.ListView1.Items(0).Selected = False
                   ' Adds an entry whose file does not exist, to check that viewing it reports the
                   ' name.
                   form.ListView1.Items.Add(dir & "/gone.csv").Selected = True
               End Sub)
        Ui.Post(Sub() form.Button3.PerformClick())
        Dim box = Ui.OpenWindow("MessageBoxForm")
        Assert.Contains("gone.csv", Ui.MessageText(box))
        Ui.Run(Sub()
                   box.Close()
                   form.ListView1.Items.RemoveAt(1)
                   form.ListView1.Items(0).Selected = True
               End Sub)
        ' "Select to use" makes the selected file the snapshot location.
        Press("SSFileForm", "Select to use")
        Assert.Equal(dir & "/x.csv", Main.savedSettings.SnapshotFileLocation)

        form = OpenSnapshotFiles(Main.ManagePCPDAFilesToolStripMenuItem)
        Ui.Run(Sub() form.ListView1.Items(0).Selected = True)
        Ui.Post(Sub() form.Button4.PerformClick())
        Press("MessageBoxForm", "OK")
        ' After the confirmation, the form closes and x.csv is gone from disk.
        Assert.True(Ui.WaitFor(Function() Not form.Modal AndAlso Not File.Exists(dir & "/x.csv")))

        Dim z = dir & "/z.csv" ' create new, over an existing file
        File.WriteAllText(z, "kept")
        ' Append keeps the existing z.csv, and Overwrite, after Yes, removes it; both set the
        ' snapshot location to z and the export folder to dir, checked together by joining the two
        ' strings.
        For Each answer In {"Append", "Overwrite"}
            form = OpenSnapshotFiles(Main.SetSnapshotLocation)
            Ui.Post(Sub() form.Button1.PerformClick())
            SaveAs(form.SaveFileDialog1, z, True)
            Press("AppendOverwrite", answer)
            If answer = "Overwrite" Then Press("MessageBoxForm", "Yes")
            Assert.True(Ui.WaitFor(Function() Not form.Modal))
            Assert.Equal(answer = "Append", File.Exists(z))
            Assert.Equal(z & dir, Main.savedSettings.SnapshotFileLocation & Main.savedSettings.exportFolderLocation)
        Next
    End Sub

    <Fact>
    Public Sub CaptureWritesReceivedLinesUntilTurnedOff()
        Dim file = dir & "/capture.txt"
        Ui.Post(Sub() Main.MenuItem5.PerformClick())
        Dim capture = Ui.OpenWindow(Of CaptureForm)()
        ' Button1 starts the capture through its save dialog; received lines containing "#DATA: "
        ' then appear in the file.
        Ui.Post(Sub() capture.Button1.PerformClick())
        SaveAs(capture.SaveFileDialog1, file)
        Assert.True(Ui.WaitFor(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Contains("#DATA: ")), "nothing captured")
        Assert.True(Ui.WaitFor(Function() Not capture.Modal))
        ' Opened again while capturing, the form offers "Capture off".
        Ui.Post(Sub() Main.MenuItem5.PerformClick())
        Press("CaptureForm", "Capture off")
        Assert.False(Main.captureIsOn)
        Dim size = New FileInfo(file).Length
        Threading.Thread.Sleep(2500)
        ' The file must not grow over 2.5 seconds once capture is off.
        Assert.Equal(size, New FileInfo(file).Length)
    End Sub
End Class
