''' <summary>
''' Collects an instrument's setup details and sensor serial numbers, stores them in column AA of a
''' per-instrument Excel workbook, and builds a pipe-separated command string that it hands to Main.
''' Load takes the workbook name from mantaBatch, reads rows 1 to Cust back into fieldValues and the
''' text boxes, and sets paramsSet to the loaded serial so that Load and Paint keep the form at full
''' height. Button3 writes the fields and parameter boxes, embeds a screenshot and queues the
''' configuration commands. Button8 queues gf commands, and AppendLogFiles chooses the Cal Log, Tank
''' Log or Comments sheet from the prefix of Main.commandsToExecute. Button11 saves the comments,
''' embeds another screenshot and appends a summary row to MasterList.xls. Each Excel step starts a
''' new Application, opens the file, then saves, closes and quits, while row/col and
''' masterRow/masterCol act as shared write cursors.
''' </summary>
Public Class NewMantaSetup
    ''' <summary>
    ''' Indexed by FieldNames, so it holds 35 slots (0 to 34). Load fills slots 1 to 34 and never
    ''' fills slot 0 (UNDEF).
    ''' </summary>
    Public fieldValues(FieldNames.Cust) As String
    ''' <summary>
    ''' Created with the form. The "Is Nothing" checks in Load and Button3 test this instance, and
    ''' each Excel path then replaces it with a new Application.
    ''' </summary>
    Dim xlApp As New Microsoft.Office.Interop.Excel.Application
    'the Setup
    Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
    Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
    'the Master List
    Dim xlWorkBook2 As Microsoft.Office.Interop.Excel.Workbook
    Dim xlWorkSheet2 As Microsoft.Office.Interop.Excel.Worksheet
    ''' <summary>
    ''' 1-based write cursor for the Setup-helper subs and AppendLogFiles. Button3 and
    ''' AppendLogFiles reset it to 1 before writing.
    ''' </summary>
    Dim row As Integer = 1
    Dim col As Integer = 1
    ''' <summary>
    ''' Button11 sets this to the first empty row of the master sheet, and addtoExcel2 advances
    ''' masterCol along that row.
    ''' </summary>
    Dim masterRow As Integer = 1
    Dim masterCol As Integer = 1

    ''' <summary>
    ''' Set from mantaBatch in Load or from an 8-character serial in TextBox2_TextChanged, in both
    ''' cases as the text after the first four characters plus ".xls".
    ''' </summary>
    Public SetupFileName As String
    ''' <summary>
    ''' Assigned only in Load, after the mantaBatch length check. Every other handler appends file
    ''' names directly to it.
    ''' </summary>
    Public SetupFileDir As String
    Public MasterFileName As String
    ''' <summary>
    ''' True only after Load has opened the Setup sheet. Button6 uses it to lock TextBox2 again
    ''' after its dialog.
    ''' </summary>
    Public initedFile As Boolean = False
    ''' <summary>
    ''' Load and Paint collapse the form to height 330 while TextBox2 does not contain this value.
    ''' Load replaces the value with the loaded serial.
    ''' </summary>
    Public paramsSet As String = "quijibo"

    Public subBatch As String = ""
    ''' <summary>
    ''' Load needs at least four characters here. For example "ABCD1234" gives the workbook name
    ''' "1234.xls".
    ''' </summary>
    Public mantaBatch As String = ""

    ''' <summary>
    ''' Each value is the row in column AA of the Setup sheet where that field is stored, so UNDEF
    ''' keeps rows starting at 1. Cust, 34, is the bound of fieldValues and the last row read at
    ''' load; inserting a member shifts every later row in existing workbooks.
    ''' </summary>
    Enum FieldNames
        UNDEF
        SO
        SN
        Model
        BP
        LogFile
        MaxI
        AvgI
        SleepI
        Tech
        TestPres

        ''' <summary>
        ''' The rows from DepthSN through PARSN are the ones findFieldRow returns. DOHeatNo and
        ''' DOCapNo are written only together with DOSN.
        ''' </summary>
        DepthSN
        DOHeatNo
        DOCapNo
        DOSN
        TurbSN
        CO2SN
        ChlSN
        ChlRedSN
        BGSN
        BGMSN
        RhoSN
        CDOMSN
        COSN
        FluSN
        RFSN
        TrypSN
        OBSN
        EOSSN
        PTSN
        TranSN
        VDepthSN
        TDGSN
        PARSN

        Cust

    End Enum

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Turns scrolling back on before the form goes away, matching the "scroll -off" that Load
        ' and Button8 send.
        Main.SendSerialData("scroll -on")
        Me.Close()
    End Sub
    Private Sub addtoExcel2(ByVal val1 As Object)
        ' The caller sets masterRow and resets masterCol to 1 before the first write of a row.
        xlWorkSheet2.Cells(masterRow, masterCol) = val1
        masterCol = masterCol + 1
    End Sub
    ''' <summary>
    ''' The first substring match wins, so order matters. "Chl_red" is tested before "Chl" and "bgm"
    ''' before "bg_", because the longer names also contain the shorter ones. A name that matches
    ''' nothing returns the string "100".
    ''' </summary>
    Public Function findSensorParam(ByVal val1 As String) As String
        'maps a control name to its parameter code
        If (val1.Contains("DO") And Not val1.Contains("CDOM")) Then Return ("DO")
        If (val1.Contains("Turb")) Then Return ("TURB")
        If (val1.Contains("Depth")) Then Return ("DPTH")
        If (val1.Contains("CO2")) Then Return ("CO2")
        If (val1.Contains("Chl_red")) Then Return ("CHLRED")
        If (val1.Contains("Chl")) Then Return ("CHL")
        If (val1.Contains("bgm")) Then Return ("BGM")
        If (val1.Contains("bg_")) Then Return ("BG")
        If (val1.Contains("Rhod")) Then Return ("RHO")
        If (val1.Contains("CDOM")) Then Return ("CDOM")
        If (val1.Contains("CO_")) Then Return ("CRU")
        If (val1.Contains("Fluo")) Then Return ("FLO")
        If (val1.Contains("RefF")) Then Return ("REFF")
        If (val1.Contains("TRYP")) Then Return ("TRYP")
        If (val1.Contains("OB_")) Then Return ("OB")
        If (val1.Contains("EOSI")) Then Return ("EOS")
        If (val1.Contains("PTSA")) Then Return ("PTSA")
        If (val1.Contains("Trans")) Then Return ("TRANS")
        If (val1.Contains("Vente")) Then Return ("VDPH")
        If (val1.Contains("TDG")) Then Return ("TDG")
        If (val1.Contains("PAR")) Then Return ("PAR")
        Return "100"
    End Function
    ''' <summary>
    ''' Returns Object, which is a boxed FieldNames value or the Integer 100, and Button3 stores it
    ''' in an Integer. Both control-name spellings and upper-case codes match, and the first hit
    ''' wins. For example "CHLRED" also contains "CHL" but gives ChlRedSN, 18, because that test
    ''' comes first, and "HDO" gives DOSN, 14, because the DO test runs before all others.
    ''' </summary>
    Public Function findFieldRow(ByVal val1 As String)
        If (val1.Contains("DO") And Not val1.Contains("CDOM")) Then Return (FieldNames.DOSN)
        If (val1.Contains("Turb") Or val1.Contains("TURB")) Then Return (FieldNames.TurbSN)
        If (val1.Contains("Depth") Or val1.Contains("DPTH")) Then Return (FieldNames.DepthSN)
        If (val1.Contains("CO2")) Then Return (FieldNames.CO2SN)
        If (val1.Contains("Chl_red") Or val1.Contains("CHLRED")) Then Return (FieldNames.ChlRedSN)
        If (val1.Contains("Chl") Or val1.Contains("CHL")) Then Return (FieldNames.ChlSN)
        If (val1.Contains("bgm") Or val1.Contains("BGM")) Then Return (FieldNames.BGMSN)
        If (val1.Contains("bg_") Or val1.Contains("BG")) Then Return (FieldNames.BGSN)
        If (val1.Contains("Rhod") Or val1.Contains("RHO")) Then Return (FieldNames.RhoSN)
        If (val1.Contains("CDOM")) Then Return (FieldNames.CDOMSN)
        If (val1.Contains("CO_") Or val1.Contains("CRU")) Then Return (FieldNames.COSN)
        ' "FL" is a loose match, so any remaining suffix containing those two letters lands on
        ' FluSN, 24.
        If (val1.Contains("Fluo") Or val1.Contains("FL")) Then Return (FieldNames.FluSN)
        If (val1.Contains("RefF") Or val1.Contains("REFF")) Then Return (FieldNames.RFSN)
        If (val1.Contains("TRYP")) Then Return (FieldNames.TrypSN)
        If (val1.Contains("OB")) Then Return (FieldNames.OBSN)
        If (val1.Contains("EOSI")) Then Return (FieldNames.EOSSN)
        If (val1.Contains("PTSA")) Then Return (FieldNames.PTSN)
        If (val1.Contains("Trans") Or val1.Contains("TRAN")) Then Return (FieldNames.TranSN)
        If (val1.Contains("Vente") Or val1.Contains("VDPH")) Then Return (FieldNames.VDepthSN)
        If (val1.Contains("TDG")) Then Return (FieldNames.TDGSN)
        If (val1.Contains("PAR")) Then Return (FieldNames.PARSN)
        Return (100)
    End Function
    Private Sub addtoExcel(ByVal val1 As Object, ByVal val2 As Object)
        'writes a pair into two columns and moves to the next row
        xlWorkSheet.Cells(row, col) = val1
        col = col + 1
        xlWorkSheet.Cells(row, col) = val2
        col = 1
        row = row + 1
    End Sub
    Private Sub addtoExcelThree(ByVal val1 As Object, ByVal val2 As Object, ByVal val3 As Object)
        'colors column b of the current row red or green
        Dim cellshape As Microsoft.Office.Interop.Excel.Range
        cellshape = xlWorkSheet.Range("b" & row, "b" & row)
        ' Any val3 other than exactly "Red" gives green. The colour always goes to column B, which
        ' is where val2 lands when col starts at 1.
        If val3 = "Red" Then cellshape.Interior.Color = ColorTranslator.ToOle(Color.Red) Else cellshape.Interior.Color = ColorTranslator.ToOle(Color.Green)
        xlWorkSheet.Cells(row, col) = val1
        col = col + 1
        xlWorkSheet.Cells(row, col) = val2
        col = 1
        row = row + 1
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim prevParamPos As String = ""
        'clear out the row column (top left of spread sheet)
        Me.row = 1
        col = 1
        Dim misValue As Object = System.Reflection.Missing.Value
        ' This tests the field instance created with the form. A fresh Application is started
        ' right after.
        If xlApp Is Nothing Then
            MessageBox.Show("Excel is not properly installed!!")
            Exit Sub
        End If
        xlApp = New Microsoft.Office.Interop.Excel.Application
        xlWorkBook = xlApp.Workbooks.Open(SetupFileDir & SetupFileName)

        ' A workbook whose first sheet is still called "sheet1" has it renamed to Setup. On later
        ' saves that sheet no longer exists, so the Catch opens "Setup" instead.
        Try
            xlWorkSheet = xlWorkBook.Sheets("sheet1")
            xlWorkSheet.Name = "Setup"
        Catch ex As Exception
            xlWorkSheet = xlWorkBook.Sheets("Setup")
        End Try

        Main.settingSNs = True
        'this section here captures the status of many other widgets on the form
        xlWorkSheet.Cells(FieldNames.Cust, "aa") = TextBox15.Text
        xlWorkSheet.Cells(FieldNames.SO, "aa") = TextBox1.Text
        xlWorkSheet.Cells(FieldNames.SN, "aa") = TextBox2.Text
        xlWorkSheet.Cells(FieldNames.Model, "aa") = TextBox5.Text
        xlWorkSheet.Cells(FieldNames.BP, "aa") = TextBox3.Text
        xlWorkSheet.Cells(FieldNames.LogFile, "aa") = TextBox4.Text
        xlWorkSheet.Cells(FieldNames.MaxI, "aa") = TextBox6.Text
        xlWorkSheet.Cells(FieldNames.AvgI, "aa") = TextBox7.Text
        xlWorkSheet.Cells(FieldNames.SleepI, "aa") = TextBox14.Text
        xlWorkSheet.Cells(FieldNames.Tech, "aa") = TextBox8.Text
        xlWorkSheet.Cells(FieldNames.TestPres, "aa") = TextBox18.Text
        ' This local shadows the field row reset above, so writes in this loop never move the
        ' shared cursor.
        Dim row As Integer = 1000   'a bad row
        ' Starts with three settings, each followed by wconfig and joined by "|". Sensor blocks
        ' and a closing tail are appended after it.
        Dim cmndStr As String = "sn " & TextBox2.Text & "|wconfig|" & "bp " & TextBox3.Text & "|wconfig|" & "log -f " & TextBox4.Text & "|wconfig"
        Dim ctl As Control
        Dim paramPos As String
        Dim sensorPos As String

        'This iterates over all the controls on the form and looks for the text boxes created to capture SNs
        For Each ctl In Me.Controls
            If ctl.Name.Contains("TextBoxParam") Then
                'Try to pull the tag apart, the left of the ":" signifies the parameter position and the right of 
                'the colon signifies the sensor position
                If ctl.Tag Is Nothing Then
                    paramPos = "0"
                    sensorPos = "0"
                ElseIf ctl.Tag.ToString.Length > 0 Then
                    If ctl.Tag.ToString.Contains(":") Then
                        'This is a bit tricky, but if the tag on this widget has ":", then this is a sensor serial number
                        'And the TAG carries the parameter and sensor position, else it is just the parameter position
                        paramPos = ctl.Tag.ToString.Substring(0, ctl.Tag.ToString.IndexOf(":"))
                        sensorPos = ctl.Tag.ToString.Substring(ctl.Tag.ToString.IndexOf(":") + 1)
                    Else
                        paramPos = ctl.Tag
                        sensorPos = "0"
                    End If
                Else
                    Continue For
                End If
                ' A name of exactly "TextBoxParam" has no suffix, so no sheet row is written for
                ' it.
                If ctl.Name.Length > 12 Then
                    ' Example: "TextBoxParamTURB" gives "TURB" from index 12, the length of
                    ' "TextBoxParam", which maps to TurbSN, row 15. Names that match nothing return
                    ' 100, a row outside the 1 to 34 read back at load.
                    row = findFieldRow(ctl.Name.Substring(12))
                    xlWorkSheet.Cells(row, "aa") = ctl.Text
                    'Like above, this may be a problem using DO as a parameter rather than a serial number
                    If row = FieldNames.DOSN Then
                        ' The heat and cap numbers go to rows 12 and 13, but only when the box
                        ' maps to the DO serial row.
                        xlWorkSheet.Cells(FieldNames.DOHeatNo, "aa") = DOHeatNo.Text
                        xlWorkSheet.Cells(FieldNames.DOCapNo, "aa") = DOCapNo.Text
                    End If
                Else
                End If
                'appends the cmndstr if this sensor is not temp or depth, and its tag has non-null data
                If Not ctl.Name.Contains("DPTH") And Not ctl.Name.Contains("Tmp") And Not ctl.Tag Is Nothing Then
                    'If paramPos is duplicative to previous, don't add the pt
                    If prevParamPos = paramPos Then
                        cmndStr = cmndStr & "|se " & sensorPos & "|sn " & ctl.Text & "|cf w"
                    ElseIf prevParamPos = "" Then
                        'first case
                        cmndStr = cmndStr & "|pt " & paramPos & "|se " & sensorPos & "|sn " & ctl.Text & "|cf w"
                    Else
                        'its a new pt so close the last one
                        cmndStr = cmndStr & "|exit|pt " & paramPos & "|se " & sensorPos & "|sn " & ctl.Text & "|cf w"
                    End If
                    prevParamPos = paramPos
                End If
            End If

        Next
        ' The first exit closes the last open pt block. The tail is appended even when no sensor
        ' block was added.
        cmndStr = cmndStr & "|exit|exit|restart"
        ' Copies whatever is on screen inside the form's bounds, so any window over the form
        ' appears in the picture.
        Dim pic As System.Drawing.Bitmap = New System.Drawing.Bitmap(Me.Width, Me.Height)
        Dim gPix As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(pic)
        gPix.CopyFromScreen(New Point(Me.Left, Me.Top), Point.Empty, pic.Size)
        pic.Save(SetupFileDir & TextBox3.Text & "_ss.png", System.Drawing.Imaging.ImageFormat.Png)
        ' The PNG is embedded rather than linked (link false, save with document true). It is
        ' placed at 50,50 at two-thirds of the form's size, so each run adds another picture.
        xlWorkSheet.Shapes.AddPicture(SetupFileDir & TextBox3.Text & "_ss.png", Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 50, 50, Me.Width * 2 / 3, Me.Height * 2 / 3)
        gPix.Dispose()
        pic.Dispose()
        ' True saves the changes before closing.
        xlWorkBook.Close(True, misValue, misValue)
        xlApp.Quit()
        ' The box stays open with its OK buttons hidden. Nothing in this sub closes it.
        CustomMessageBox.autoClose = False
        CustomMessageBox.Line1 = "Programming Manta, "
        CustomMessageBox.Line2 = "this will close when finished"
        CustomMessageBox.Show()
        CustomMessageBox.hideOKs()
        ' The queue is stored before the first serial line is sent.
        Main.commandsToExecute = cmndStr
        Main.SendSerialData("sn " & TextBox2.Text)
    End Sub

    ''' <summary>
    ''' Takes either a gf reply or the comment text. The sheet it writes to depends on what
    ''' Main.commandsToExecute starts with when the call is made.
    ''' </summary>
    Public Sub AppendLogFiles(ByVal filestr As String)
        Dim misValue As Object = System.Reflection.Missing.Value

        Try

            ' Any "#ERROR" in the text aborts before Excel is opened.
            If filestr.Contains("#ERROR") Then
                MessageBox.Show("File Not Found")
                Exit Sub
            End If
            ' A "gf" reply containing "od", case-sensitive, with no comma-separated record in it is
            ' dropped without a message.
            If Main.commandsToExecute.StartsWith("gf ") AndAlso filestr.Contains("od") AndAlso Not filestr.Contains(",") Then
                'this is a soft error
                Exit Sub
            End If

            ' Splits on line feed only, so a carriage return stays at the end of each piece.
            Dim lines() As String = Split(filestr, Chr(10)) 'This breaks the gf filestr into lines

            xlApp = New Microsoft.Office.Interop.Excel.Application
            xlWorkBook = xlApp.Workbooks.Open(SetupFileDir & SetupFileName)
            row = 1
            col = 1
            ' "gf cal" must be tested before the broader "gf " prefix, otherwise the cal log would
            ' go to Tank Log.
            If Main.commandsToExecute.StartsWith("gf cal") Then
                xlWorkSheet = xlWorkBook.Sheets("Cal Log")
            ElseIf Main.commandsToExecute.StartsWith("gf ") Then
                xlWorkSheet = xlWorkBook.Sheets("Tank Log")
            Else
                ' Comments layout: row 1 holds the sales-check name, row 2 the shipped date, and
                ' rows 3 onward one comment line each, all starting in column A.
                xlWorkSheet = xlWorkBook.Sheets("Comments")
                xlWorkSheet.Cells(row, col) = "Sales Check Name"
                xlWorkSheet.Cells(row, col + 1) = TextBox16.Text
                row = row + 1
                xlWorkSheet.Cells(row, col) = "Shipped Date"
                xlWorkSheet.Cells(row, col + 1) = TextBox19.Text
                row = row + 1
                For Each sLine As String In lines
                    xlWorkSheet.Cells(row, col) = sLine
                    row = row + 1
                Next

                xlWorkBook.Close(True, misValue, misValue)
                xlApp.Quit()
                CustomMessageBox.autoClose = True
                CustomMessageBox.Line1 = "Excel file updated "
                CustomMessageBox.Line2 = "you can find the file at " & SetupFileDir & SetupFileName
                CustomMessageBox.Show()

                Exit Sub
            End If

            ' Lines with no comma are dropped, and so are lines whose first term contains either
            ' header marker tested below. row advances only for lines that are kept.
            For Each sLine As String In lines
                Dim rowTerms() As String
                rowTerms = Split(sLine, ",")
                If rowTerms.Length = 1 Or rowTerms(0).Contains("Eureka") Or rowTerms(0).Contains("Do Wh") Then
                    'drop this row of terms
                Else
                    ' Each comma-separated term fills the next column. For example "a,b,c" fills
                    ' columns A to C of the current row, and col then resets to 1.
                    For Each cellVal As String In rowTerms
                        xlWorkSheet.Cells(row, col) = cellVal
                        col = col + 1
                    Next
                    row = row + 1
                    col = 1
                End If
            Next

            xlWorkBook.Close(True, misValue, misValue)
            xlApp.Quit()

        Catch ex As Exception
            ' On any exception the workbook is still saved and closed, and Excel quits.
            xlWorkBook.Close(True, misValue, misValue)
            xlApp.Quit()
        End Try

    End Sub
    ''' <summary>
    ''' Width is twice colwidth, 200 pixels, so the button spans a label column and a box column.
    ''' </summary>
    Private Sub SetupButton(ByRef button As System.Windows.Forms.Button, ByVal left As Integer)
        button.Left = left
        button.Width = colwidth * 2
    End Sub
    ''' <summary>
    ''' Overloads are picked by argument order. Box first puts the box at col1 (25) and the label at
    ''' col2 (125), forming the left pair.
    ''' </summary>
    Private Sub SetupRLColumnPair(ByVal box As System.Windows.Forms.TextBox, ByRef label As System.Windows.Forms.Label)
        box.Left = col1
        box.TextAlign = HorizontalAlignment.Center
        label.Left = col2
        label.TextAlign = ContentAlignment.MiddleLeft
    End Sub
    ''' <summary>
    ''' Label first puts a right-aligned label at col3 (255) and the box at col4 (355), forming the
    ''' right pair.
    ''' </summary>
    Private Sub SetupRLColumnPair(ByVal label As System.Windows.Forms.Label, ByRef box As System.Windows.Forms.TextBox)
        label.Left = col3
        label.TextAlign = ContentAlignment.MiddleRight
        box.Left = col4
        box.TextAlign = HorizontalAlignment.Center
    End Sub
    'These are the "columns" for the text and the data ib the right/left pairs
    Public colwidth As Integer = 100
    Public col1 As Integer = 25
    Public col2 As Integer = col1 + colwidth
    Public col3 As Integer = col2 + colwidth + 30
    Public col4 As Integer = col3 + colwidth
    'for a pair you must do the left and right in one call
    '  buttons have to also be done this way
    Public Sub setRLs()
        SetupRLColumnPair(TextBox2, Label2)
        SetupButton(Button14, col3)
        SetupRLColumnPair(TextBox10, Label14)
        SetupRLColumnPair(Label20, TextBox18)
        SetupButton(Button6, col1)
        SetupButton(Button13, col3)
        SetupRLColumnPair(TextBox15, Label19)
        SetupRLColumnPair(Label3, TextBox3)
        SetupRLColumnPair(TextBox5, Label8)
        SetupRLColumnPair(Label9, TextBox6)

        SetupRLColumnPair(TextBox1, Label1)
        SetupRLColumnPair(Label7, TextBox7)
        SetupRLColumnPair(TextBox8, Label10)
        SetupRLColumnPair(Label18, TextBox14)

        SetupRLColumnPair(TextBox16, Label5)
        SetupRLColumnPair(Label22, TextBox19)
        SetupButton(Button12, col1)
        SetupButton(Button7, col3)
        SetupButton(Button3, col1)
        SetupButton(Button5, col3)
        SetupButton(Button8, col1)
        SetupButton(Button9, col3)
        SetupButton(Button11, col1)
        SetupButton(Button10, col3)
    End Sub

    Private Sub NewMantaSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim misValue As Object = System.Reflection.Missing.Value
        setRLs()
        ' Before a file is loaded, paramsSet still holds its starting value, so the form stays
        ' collapsed at 330.
        If TextBox2.Text.Contains(paramsSet) = False Then
            Me.Height = 330
        Else
            If Me.Height = 330 Then Me.Height = 800
        End If
        ' The date becomes text in the current culture's short format, and that text is used in
        ' the window title.
        TextBox9.Text = Today()
        Me.Text = "Eureka Multiprobe Checkout Sheet of " & TextBox9.Text
        Try
            Dim fileName = mantaBatch

            ' A short batch name leaves SetupFileDir unset and initedFile False.
            If fileName.Length < 4 Then Exit Sub
            SetupFileName = fileName.Substring(4) & ".xls"
            MasterFileName = "MasterList.xls"

            ' A fixed network folder ending in a backslash, so file names are appended directly to
            ' it.
            SetupFileDir = "Z:\Operations\Snap shots & Log files\NewMantaSetup\"
            If xlApp Is Nothing Then
                MessageBox.Show("Excel is not properly installed!!")
                Exit Sub
            End If
            ' Without an existing workbook, Load stops here and the form stays in its unloaded
            ' state.
            If Not My.Computer.FileSystem.FileExists(SetupFileDir & SetupFileName) Then Exit Sub

            Try
                xlApp = New Microsoft.Office.Interop.Excel.Application
                xlWorkBook = xlApp.Workbooks.Open(SetupFileDir & SetupFileName)
                xlWorkSheet = xlWorkBook.Worksheets("Setup")
            Catch ex As Exception
                Exit Sub

            End Try
            ' Set before reading. If any later step throws, the outer Catch sets it back to False.
            initedFile = True
            TextBox2.ReadOnly = True
            Dim cell As Object
            ' Loop-local row, so the shared cursor is untouched. An empty cell yields Nothing, and
            ' assigning that to a text box shows empty text.
            For row As Integer = 1 To FieldNames.Cust
                cell = xlWorkSheet.Cells(row, "aa")
                fieldValues(row) = cell.value
            Next


            TextBox15.Text = fieldValues(FieldNames.Cust)
            TextBox1.Text = fieldValues(FieldNames.SO)
            ' Setting an 8-character serial raises TextChanged, which rewrites TextBox4 and the
            ' file names. TextBox4 is then overwritten from the sheet a few lines below.
            TextBox2.Text = fieldValues(FieldNames.SN)
            ' From here on Paint keeps the form at full height for the loaded serial.
            paramsSet = TextBox2.Text
            TextBox5.Text = fieldValues(FieldNames.Model)
            TextBox3.Text = fieldValues(FieldNames.BP)
            TextBox4.Text = fieldValues(FieldNames.LogFile)
            TextBox6.Text = fieldValues(FieldNames.MaxI)
            TextBox7.Text = fieldValues(FieldNames.AvgI)
            TextBox14.Text = fieldValues(FieldNames.SleepI)
            TextBox8.Text = fieldValues(FieldNames.Tech)
            TextBox18.Text = fieldValues(FieldNames.TestPres)
            ' This must come after TextBox2 is set, because TextChanged clears this flag for an
            ' 8-character serial.
            Main.tapWaterSetupReady = True
            Main.commandsToExecute = "scroll -off|p|scroll -on"
            Main.SendSerialData("scroll -off")
            ' Saves on close even though this path only reads.
            xlWorkBook.Close(True, misValue, misValue)
            xlApp.Quit()

        Catch ex As Exception
            initedFile = False
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Form1.ShowDialog()
        ' Locks TextBox2 again after the modal dialog, but only when a workbook was loaded.
        If initedFile Then TextBox2.ReadOnly = True
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        CustomMessageBox.autoClose = False
        CustomMessageBox.Line1 = "Writing Log and Cal Files "
        CustomMessageBox.Line2 = ""
        CustomMessageBox.Show()
        CustomMessageBox.hideOKs()
        Main.gettingLogFilesForSetup = True
        ' Clears the reply buffer before the gf commands are queued.
        Main.keepFilesStr = ""
        ' Queues the tank log named in TextBox4 first and cal.log second. AppendLogFiles sends "gf
        ' cal" replies to Cal Log and other "gf " replies to Tank Log.
        Main.commandsToExecute = "scroll -off|gf " & TextBox4.Text & "|gf cal.log|log -off"
        Main.SendSerialData("scroll -off")
    End Sub

    Public Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Runs only at exactly 8 characters. For example "12345678" gives log "5678L.log" and
        ' workbook "5678.xls".
        If TextBox2.Text.Length = 8 Then
            Main.tapWaterSetupReady = False
            TextBox4.Text = TextBox2.Text.Substring(4) & "L.log"
            SetupFileName = TextBox2.Text.Substring(4) & ".xls"
            MasterFileName = "MasterList.xls"
            Main.logFileName = TextBox4.Text
            Dim ctl As Control
            For Each ctl In Me.Controls
                If ctl.Name.Contains("TextBoxTapWaterBdSer") Then
                    ' Every tap-water board serial box except the depth one gets the instrument
                    ' serial.
                    If Not ctl.Name.Contains("TextBoxTapWaterBdSerDepth") Then ctl.Text = TextBox2.Text
                End If

            Next
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'enlarges the controls on the form proportionally
        Dim ctl As Control
        For Each ctl In Me.Controls

            ' Font, size and position all grow by 9 percent and are rounded to whole pixels. The
            ' font is rebuilt in regular style, so any bold or italic is lost.
            ctl.Font = New Font("Microsoft Sans Serif", ctl.Font.Size * 1.09, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ctl.Width = ctl.Width * 1.09
            ctl.Height = ctl.Height * 1.09
            ctl.Top = ctl.Top * 1.09
            ctl.Left = ctl.Left * 1.09

        Next

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim ctl As Control
        For Each ctl In Me.Controls

            ' Scaling by 0.9 does not undo 1.09, because 1.09 × 0.9 = 0.981, so enlarging and then
            ' shrinking leaves controls about 2 percent smaller.
            ctl.Font = New Font("Microsoft Sans Serif", ctl.Font.Size * 0.9, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ctl.Width = ctl.Width * 0.9
            ctl.Height = ctl.Height * 0.9
            ctl.Top = ctl.Top * 0.9
            ctl.Left = ctl.Left * 0.9

        Next


    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        'close the excel file and write the summary row into the master file
        Main.commandsToExecute = ""
        ' With no command pending, the comment box goes to the Comments sheet.
        AppendLogFiles(TextBox13.Text)
        Dim depthSN As String, turbSN As String, doSN As String

        Try
            Dim misValue As Object = Reflection.Missing.Value
            'write out a screenshot of the window and save the new file
            xlApp = New Microsoft.Office.Interop.Excel.Application
            xlWorkBook = xlApp.Workbooks.Open(SetupFileDir & SetupFileName)
            ' Same rename-or-open rule as Button3, so the screenshot lands on the Setup sheet.
            Try
                xlWorkSheet = xlWorkBook.Sheets("sheet1")
                xlWorkSheet.Name = "Setup"
            Catch ex As Exception
                xlWorkSheet = xlWorkBook.Sheets("Setup")
            End Try

            Dim pic As System.Drawing.Bitmap = New System.Drawing.Bitmap(Me.Width, Me.Height)
            Dim gPix As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(pic)
            gPix.CopyFromScreen(New Point(Me.Left, Me.Top), Point.Empty, pic.Size)
            pic.Save(SetupFileDir & TextBox3.Text & "_ss.png", System.Drawing.Imaging.ImageFormat.Png)
            xlWorkSheet.Shapes.AddPicture(SetupFileDir & TextBox3.Text & "_ss.png", Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 50, 50, Me.Width * 2 / 3, Me.Height * 2 / 3)
            gPix.Dispose()
            pic.Dispose()

            ' Only the setup workbook closes here. xlApp stays running to open the master list.
            xlWorkBook.Close(True, misValue, misValue)

            'open the master list and find the next empty row
            masterCol = 1
            xlWorkBook2 = xlApp.Workbooks.Open(SetupFileDir & MasterFileName)
            xlWorkSheet2 = xlWorkBook2.Sheets("sheet1")
            ' Searches up from A10000 to the last filled cell in column A and adds 1. If column A
            ' is empty this lands on A1 and writes at row 2.
            masterRow = xlWorkSheet2.Range("A10000").End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row + 1

            ' Columns A to E get serial, sales order, model, shipped date and customer. Columns F
            ' to M follow below.
            addtoExcel2(TextBox2.Text) 'SN
            addtoExcel2(TextBox1.Text) 'SO
            addtoExcel2(TextBox5.Text) 'Mod_SN
            addtoExcel2(TextBox19.Text) 'shipped
            addtoExcel2(TextBox15.Text) 'cust


            'NOTE these are in the same order as in the old master file
            depthSN = ""
            turbSN = "" : doSN = "" : Dim otherSN1 As String = ""
            Dim otherSN2 As String = "" : Dim otherSN3 As String = "" : Dim otherSN4 As String = ""
            Dim otherSN5 As String = ""
            ' Depth, turbidity and DO boxes go to fixed columns. The first five other parameter
            ' boxes with text fill otherSN1 to otherSN5, and any further boxes are not written. A
            ' box with empty text leaves its slot free for the next box.
            For Each ctl As Control In Me.Controls
                If ctl.Name.Contains("TextBoxParamDPTH") Then
                    depthSN = ctl.Text ' DEPTH
                ElseIf ctl.Name.Contains("TextBoxParamTURB") Then
                    turbSN = ctl.Text ' TURBIDITY
                ElseIf ctl.Name.Contains("TextBoxParamHDO") Or ctl.Name.Contains("TextBoxParamODO") Then
                    doSN = ctl.Text ' DISSOLVED OXYGEN
                ElseIf ctl.Name.Contains("TextBoxParam") And otherSN1 = "" Then
                    otherSN1 = ctl.Text
                ElseIf ctl.Name.Contains("TextBoxParam") And otherSN2 = "" Then
                    otherSN2 = ctl.Text
                ElseIf ctl.Name.Contains("TextBoxParam") And otherSN3 = "" Then
                    otherSN3 = ctl.Text
                ElseIf ctl.Name.Contains("TextBoxParam") And otherSN4 = "" Then
                    otherSN4 = ctl.Text
                ElseIf ctl.Name.Contains("TextBoxParam") And otherSN5 = "" Then
                    otherSN5 = ctl.Text
                End If
            Next
            addtoExcel2(depthSN) 'DPTH
            addtoExcel2(turbSN) 'TURB
            addtoExcel2(doSN) 'DO
            addtoExcel2(otherSN1)
            addtoExcel2(otherSN2)
            addtoExcel2(otherSN3)
            addtoExcel2(otherSN4)
            addtoExcel2(otherSN5)
            xlWorkBook2.Close(True, misValue, misValue)
            xlApp.Quit()

        Catch ex As Exception
            ' Errors go to Main.HandleError, and the form still closes below.
            Main.HandleError("NewMantaSetup.Button11_Click", ex, Main.LOGASEXC)
        End Try
        Me.Close()

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        ' Reuses Main's menu handler, passing this button as sender.
        Main.SensorInfoToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub SetMinMaxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMinMaxToolStripMenuItem.Click
        Min_Max_Setup.Show()
    End Sub

    Private Sub NewMantaSetup_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Same height rule as Load, checked on every repaint.
        If TextBox2.Text.Contains(paramsSet) = False Then
            Me.Height = 330
        Else
            If Me.Height = 330 Then
                Me.Height = 800
                TextBox2_TextChanged(sender, e) 'this removes the need to call set each time the setup file is open
            End If
        End If
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Each help button sets CustomParameterHelp.helpText and then shows the dialog modally.
        CustomParameterHelp.helpText = "Help 1 - When you connect to a multiprobe (Manta or Trimeter) with the Manta Manager, you can produce the Checkout Sheet by typing ctrl-alt-s.  The Checkout Sheet is a worksheet in the Checkout Record (CR), which is actually an Excel file that is stored on the network in the same folder as all the other CR's.  The CR has worksheets called Checkout Sheet, Sensor Pic, Cal Log, Log File, Packing Pic, and Maintenance Record.  The CR autofills the date in the title of this Checkout Sheet and once you type the multiprobe's serial number into the gray box at left, names the Excel file with the last four digits of the multiprobe's serial number. "
        CustomParameterHelp.ShowDialog()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        CustomParameterHelp.helpText = "Help 2 - After you have typed in the instrument's serial number, click the Sensor Photo button.  A pop-up screen will show you what the PC's Webcam sees.  When you have positioned the multiprobe and Webcam so that all sensors are clearly identifiable (including ORP), click the pop-up screen's Close button to save the photo to the Checkout Record's Sensor Pic tab.  If you want to take a better picture, click the Sensor Photo button again and take the better picture - it will replace the old picture.  Whe you're happy with the picture, place the multiprobe in the tap-water bath.  Then type the requested information into the nine gray boxes below.  The CR autofills the multiprobe software version."
        CustomParameterHelp.ShowDialog()


    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        CustomParameterHelp.helpText = "Help 3 - After you fill in the nine boxes immediately above , click the Sensors and Parameter List button to produce the traditional S&P List as a pop-up screen.  Check all the boxes for the desired parameters as usual - note that you are now telling the multiprobe for the first time exactly what sensors it is equipped with, so be thorough and accurate.  When you click the Close button on the S&P List screen, the program will create boxes (below) for you to type in the serial numbers of any serialized sensors (depth, DO, turb, fluorometers, TDG, and PAR) that you activated in the S&P List."
        CustomParameterHelp.ShowDialog()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        CustomParameterHelp.helpText = "Help 4 - After you fill in all of the sensor serial numbers (gray boxes above), you'll move on to the tap-water test.  Note that the Checkout Record (CR) has assigned board ID numbers to all the boards in the multiprobe, in the form of the board's Lot Number plus the last four digits of the multiprobe's serial number (i.e. Sequence Number) appended, to get LOT#SEQ.  When you have given the multiprobe plenty of time to stabilize in the tap-water bath, all of the colored boxes should be green.  If not, fix the problem so that all of the boxes are green.  If so, click the Save When All Boxes Are Green button to record all of the information in the Checkout Sheet so far, and close the session so that you can move on to calibration and the overnight logging test."
        CustomParameterHelp.ShowDialog()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        CustomParameterHelp.helpText = "Help 5 - After the multiprobe has completed calibration and the overnight logging test and has been reconnected to the Manta Manager, reopened its Checkout Record CR) by typing ctrl-alt-s.  Click the Save Log & Cal Files button to save those two files to their respective tabs in the CR.  Chedck the log file for proper readings.  If you find a problem and must repeat the tank log, you can repeat this process to have the CR store the new log file in place of the old log file.  Once you're happy with the log file, close the CR and send the multiprobe to the proper salesperson for the sales check. "
        CustomParameterHelp.ShowDialog()

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        CustomParameterHelp.helpText = "Help 6 - When the salesperson has finished the sales check and there are no problems, he/she types in his name or initials and the date the order will be shipped on (presumably, that same day).  Note that anyone can type a comment(s) into the comment box at any time.  Click the Save All and Close button to finsih out the Checkout Record (CR).  If you ever wish to change the comment box or update the shipped date, reopen the CR, change what you want to change, and click the Save All and Close button."
        CustomParameterHelp.ShowDialog()

    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox13.KeyDown
        ' Clears the placeholder only when the text is exactly "Comments" at the key press.
        If TextBox13.Text = "Comments" Then TextBox13.Text = ""
    End Sub
End Class
