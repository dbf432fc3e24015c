' Stands in for the multiprobe sonde on the far end of the serial link. It reads the commands
' the control program sends (CR and/or LF terminated) on its end of a pseudo-terminal pair,
' keeps the instrument's state in memory and answers each command in one write, in the form
' the program's parsers expect. Every complete reply ends with the prompt "*>" CR LF.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32

Public Class Instrument
    Public Const SerialCommKey As String = "HARDWARE\DEVICEMAP\SERIALCOMM"
    Public Const SerialValueName As String = "\Device\Serial0"
    Public Const Prompt As String = "*>" & vbCrLf
    Private Const NL As String = vbCrLf
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ' Available parameters: name, sensor, typical tap-water value, swing, decimals.
    Private Shared ReadOnly ParamTable As String() = {
        "Temp_deg_C,TEMP,22.5,0.2,2", "pH_units,PH,8.5,0.05,2", "SpCond_uS/cm,COND,250,3,1",
        "HDO_%Sat,HDO,95,1,1", "HDO_mg/l,HDO,8.2,0.1,2", "Turb_NTU,TURB,1.2,0.1,2",
        "Depth_m,DPTH,0.3,0.01,3", "Orp_mV,ORP,210,2,0"}

    Private ReadOnly portPath As String
    Private ReadOnly sync As New Object
    Private reader, writer As FileStream
    Private readThread, tickThread As Thread
    Private running As Boolean
    Private ReadOnly started As DateTime = DateTime.UtcNow

    ' Sensors: name, serial, lot, status, description, port address, firmware version.
    Private ReadOnly sensors As New List(Of String()) From {
        "TEMP,10000101,A1,0,Temperature,1,2.10".Split(","c), "PH,10000102,A1,0,Glass electrode,2,2.10".Split(","c),
        "COND,10000103,A1,0,Conductivity,3,2.10".Split(","c), "HDO,10000104,B2,0,Optical oxygen,4,3.02".Split(","c),
        "TURB,10000105,B2,0,Turbidity,5,1.40".Split(","c), "DPTH,10000106,C3,0,Pressure,6,1.12".Split(","c),
        "ORP,10000107,A1,0,Platinum band,7,2.10".Split(","c)}
    Private ReadOnly customs As New Dictionary(Of String, String)
    Private ReadOnly active As New List(Of String)
    Private ReadOnly files As New SortedDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private serial As String = "12345678"
    Private baro As Double = 760.0
    Private clockOffset As TimeSpan = TimeSpan.Zero
    Private guiOn, circOn, scrolling, logOn As Boolean
    Private scrollSeconds As Integer = 1
    Private logFile As String = "5678L.log"
    Private logInterval As Integer = 15
    Private logUnit As String = "min"
    Private nextScroll, nextLog, nextCal As DateTime
    Private port As Integer          ' sensor port selected by "pt" (0: none)
    Private calParam As String       ' parameter being calibrated (Nothing: no calibration)
    Private calRows As Integer
    Private calValue As String

    ''' <summary>When set, each received command is written to the console.</summary>
    Public Property Echo As Boolean

    Public Sub New(portPath As String)
        Me.portPath = portPath
        For Each p In ParamTable
            active.Add(p.Split(","c)(0))
        Next
        Dim log As New StringBuilder("Date,Time," & String.Join(",", active) & NL)
        Dim t0 As New DateTime(2024, 6, 3, 9, 0, 0)
        For i = 0 To 11
            log.Append(Row(t0.AddMinutes(15 * i), i * 900.0, False) & NL)
        Next
        files("5678L.log") = log.ToString()
        files("CAL.LOG") = "Date,Time,Parameter,Value" & NL & "06/01/24,10:12:40,pH_units,7.00" & NL &
                           "06/01/24,10:20:05,SpCond_uS/cm,1413.0" & NL
    End Sub

    Public Shared Sub Register(comPath As String)
        Using key = Registry.LocalMachine.CreateSubKey(SerialCommKey)
            key.SetValue(SerialValueName, comPath)
        End Using
    End Sub

    Public Shared Sub Unregister()
        Using key = Registry.LocalMachine.OpenSubKey(SerialCommKey, True)
            If key IsNot Nothing Then key.DeleteValue(SerialValueName, False)
        End Using
    End Sub

    Public ReadOnly Property IsScrolling As Boolean
        Get
            SyncLock sync
                Return scrolling
            End SyncLock
        End Get
    End Property

    Public Sub Start()
        reader = New FileStream(portPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        writer = New FileStream(portPath, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        running = True
        readThread = New Thread(AddressOf ReadLoop) With {.IsBackground = True}
        tickThread = New Thread(AddressOf TickLoop) With {.IsBackground = True}
        readThread.Start()
        tickThread.Start()
    End Sub

    ''' <summary>Stops both threads. A read blocked on the pty is aborted if it does not end.</summary>
    Public Sub [Stop]()
        running = False
        If tickThread IsNot Nothing Then tickThread.Join(1000)
        Try
            reader.Dispose()
            writer.Dispose()
        Catch
        End Try
        If readThread IsNot Nothing AndAlso Not readThread.Join(300) Then
            Try
                readThread.Abort()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>The reply to one command line, exactly as it would be written to the port
    ''' (Nothing when the instrument says nothing).</summary>
    Public Function Answer(line As String) As String
        SyncLock sync
            Return Respond(line.Trim())
        End SyncLock
    End Function

    Private Sub ReadLoop()
        Dim buf(511) As Byte
        Dim line As New StringBuilder
        Dim lastWasCR As Boolean
        Do While running
            Dim n As Integer
            Try
                n = reader.Read(buf, 0, buf.Length)
            Catch
                Exit Do
            End Try
            If n <= 0 Then
                Thread.Sleep(50)
                Continue Do
            End If
            For i = 0 To n - 1
                Dim c = ChrW(buf(i))
                If c = vbCr OrElse c = vbLf Then
                    ' CR LF ends one line, not two.
                    If c = vbLf AndAlso lastWasCR Then
                        lastWasCR = False
                        Continue For
                    End If
                    lastWasCR = (c = vbCr)
                    If Echo Then Console.WriteLine("< " & line.ToString())
                    SyncLock sync
                        Send(Respond(line.ToString().Trim()))
                    End SyncLock
                    line.Clear()
                Else
                    lastWasCR = False
                    line.Append(c)
                End If
            Next
        Loop
    End Sub

    Private Sub TickLoop()
        Do While running
            SyncLock sync
                Dim now = DateTime.UtcNow
                If calParam IsNot Nothing Then
                    If now >= nextCal Then
                        nextCal = Later(nextCal, 1, now)
                        Dim p = FindParam(calParam)
                        Dim v = Double.Parse(p(2), Inv) + 10 * Double.Parse(p(3), Inv) * Math.Exp(-calRows / 2.0)
                        calValue = v.ToString("F" & p(4), Inv)
                        calRows += 1
                        Send("#DATA: " & Stamp(Clock()) & "," & If(circOn, "1", "0") & "," & calValue & NL)
                    End If
                ElseIf scrolling AndAlso now >= nextScroll Then
                    nextScroll = Later(nextScroll, scrollSeconds, now)
                    Send("#DATA: " & Row(Clock(), Seconds(), True) & NL)
                End If
                If logOn AndAlso now >= nextLog Then
                    nextLog = Later(nextLog, logInterval * If(logUnit = "sec", 1, 60), now)
                    AppendFile(logFile, "Date,Time," & String.Join(",", active), Row(Clock(), Seconds(), False))
                End If
            End SyncLock
            Thread.Sleep(50)
        Loop
    End Sub

    ' The next due time; one that has fallen far behind restarts from now.
    Private Shared Function Later(due As DateTime, secs As Integer, now As DateTime) As DateTime
        due = due.AddSeconds(secs)
        Return If(due < now, now.AddSeconds(secs), due)
    End Function

    Private Sub Send(text As String)
        If String.IsNullOrEmpty(text) OrElse writer Is Nothing Then Return
        Dim bytes = Encoding.GetEncoding(28591).GetBytes(text)
        Try
            writer.Write(bytes, 0, bytes.Length)   ' one write per reply
            writer.Flush()
        Catch ex As Exception
            If Echo Then Console.WriteLine("write failed: " & ex.Message)
        End Try
    End Sub

    Private Function Clock() As DateTime
        Return DateTime.Now + clockOffset
    End Function

    Private Function Seconds() As Double
        Return (DateTime.UtcNow - started).TotalSeconds
    End Function

    Private Shared Function Stamp(t As DateTime) As String
        Return t.ToString("MM/dd/yy,HH:mm:ss", Inv)
    End Function

    ' date,time[,circ],values of the active parameters: each a slow sine around its typical value.
    Private Function Row(t As DateTime, secs As Double, withCirc As Boolean) As String
        Dim sb As New StringBuilder(Stamp(t))
        If withCirc Then sb.Append(If(circOn, ",1", ",0"))
        Dim k = 0
        For Each name In active
            Dim p = FindParam(name)
            If p Is Nothing Then
                sb.Append(",0.00")
            Else
                Dim v = Double.Parse(p(2), Inv) + Double.Parse(p(3), Inv) * Math.Sin(secs / 10.0 + k)
                sb.Append("," & v.ToString("F" & p(4), Inv))
            End If
            k += 1
        Next
        Return sb.ToString()
    End Function

    Private Shared Function FindParam(name As String) As String()
        For Each p In ParamTable
            Dim f = p.Split(","c)
            If f(0) = name Then Return f
        Next
        Return Nothing
    End Function

    Private Function Available() As List(Of String)
        Dim names As New List(Of String)
        For Each p In ParamTable
            names.Add(p.Split(","c)(0))
        Next
        names.AddRange(customs.Keys)
        Return names
    End Function

    Private Function Respond(line As String) As String
        If calParam IsNot Nothing Then
            Select Case line.ToLowerInvariant()
                Case "", "keepalive", "continue"
                    Return Nothing
                Case "reset"
                    calRows = 0
                    Return "#TEXT2: Reset, wait for a stable reading" & NL
                Case "y"
                    If calRows < 3 Then Return "Failed" & NL
                    AppendFile("CAL.LOG", "Date,Time,Parameter,Value", Stamp(Clock()) & "," & calParam & "," & calValue)
                    calParam = Nothing
                    Return "Done" & NL & Prompt
                Case "exit"
                    calParam = Nothing
                    Return Prompt
                Case Else
                    calParam = Nothing   ' any other command ends the dialogue and is answered below
            End Select
        End If
        If line.Length = 0 Then Return Prompt
        Dim words = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim cmd = words(0).ToLowerInvariant()
        Dim rest = line.Substring(words(0).Length).Trim()
        Dim arg = If(words.Length > 1, words(1), "")
        Dim n As Integer
        Select Case cmd
            Case "keepalive"
                Return Prompt
            Case "ver"
                Return "Firmware V7.10 stand-in" & NL & Prompt
            Case "scroll", "scr"
                If cmd = "scroll" AndAlso arg = "-off" Then
                    scrolling = False
                    Return Prompt
                End If
                If cmd = "scr" OrElse arg = "-on" Then
                    Dim i = Array.IndexOf(words, "-t")
                    If i > 0 AndAlso i + 1 < words.Length AndAlso Integer.TryParse(words(i + 1), n) AndAlso n > 0 Then scrollSeconds = n
                    scrolling = True
                    port = 0
                    nextScroll = DateTime.UtcNow.AddSeconds(scrollSeconds)
                End If
                Return If(scrolling, "Scrolling on every " & scrollSeconds & " sec", "Scrolling off") & NL & Prompt
            Case "log"
                For i = 1 To words.Length - 1
                    Select Case words(i).ToLowerInvariant()
                        Case "-on" : logOn = True : nextLog = DateTime.UtcNow.AddSeconds(logInterval * If(logUnit = "sec", 1, 60))
                        Case "-off" : logOn = False
                        Case "-sec" : logUnit = "sec"
                        Case "-min" : logUnit = "min"
                        Case "-i"
                            If i + 1 < words.Length AndAlso Integer.TryParse(words(i + 1), n) AndAlso n > 0 AndAlso n <= 65535 Then
                                logInterval = n
                                ' Without a unit flag the interval is in minutes.
                                If Array.IndexOf(words, "-sec") < 0 Then logUnit = "min"
                                nextLog = DateTime.UtcNow.AddSeconds(logInterval * If(logUnit = "sec", 1, 60))
                            End If
                        Case "-f"
                            If i + 1 < words.Length Then logFile = words(i + 1)
                    End Select
                Next
                If logOn AndAlso Not files.ContainsKey(logFile) Then files(logFile) = ""
                Return "Logging " & If(logOn, "on", "off") & ", file """ & logFile & """ every " & logInterval & " " & logUnit & " to flash" & NL & Prompt
            Case "gui"
                If arg = "-on" Then guiOn = True
                If arg = "-off" Then guiOn = False
                Return "GUI " & If(guiOn, "on", "off") & NL & Prompt
            Case "sn"
                If port > 0 Then
                    Dim s = SensorAt(port)
                    If arg.Length > 0 Then s(1) = arg
                    Return "SN=" & s(1) & NL & Prompt
                End If
                If arg.Length > 0 Then serial = arg
                Return "SN=" & serial & NL & Prompt
            Case "dir"
                If files.Count = 0 Then Return Prompt
                Dim sb As New StringBuilder
                For Each f In files
                    sb.Append(f.Key & "," & f.Value.Length & NL)
                Next
                Return sb.ToString() & "*" & NL & Prompt
            Case "getfile", "gf"
                Dim text As String = Nothing
                If Not files.TryGetValue(arg, text) Then Return "#ERROR: File not found" & NL & Prompt
                If text.Length > 0 AndAlso Not text.EndsWith(NL) Then text &= NL
                ' The program takes a file as complete when a ">" stands past index 4.
                Do While text.Length < 4
                    text = NL & text
                Loop
                Return text & Prompt
            Case "delete", "empty"
                If Not files.ContainsKey(arg) Then Return "ERR file not found" & NL & Prompt
                If cmd = "delete" Then files.Remove(arg) Else files(arg) = ""
                Return "Success" & NL & Prompt
            Case "si"
                Dim sb As New StringBuilder("Sensor Info:" & NL)
                For Each s In sensors
                    sb.Append(String.Join(",", s) & NL)
                Next
                Return sb.ToString() & Prompt
            Case "p"
                Dim sb As New StringBuilder
                If arg = "-l" Then
                    Dim k = 1
                    For Each p In ParamTable
                        Dim f = p.Split(","c)
                        sb.Append(f(0) & "," & k & "," & f(1) & ",1" & NL)
                        k += 1
                    Next
                    For Each c In customs.Keys
                        sb.Append(c & "," & k & ",CUSTOM,0" & NL)
                        k += 1
                    Next
                ElseIf arg = "-del" Then
                    If words.Length > 2 AndAlso words(2) = "-all" Then active.Clear() Else active.Remove(If(words.Length > 2, words(2), ""))
                    sb.Append("parameters deleted" & NL)
                Else
                    For Each a In active
                        Dim p = FindParam(a)
                        sb.Append(a & "," & If(p Is Nothing, "CUSTOM", p(1)) & NL)
                    Next
                End If
                Return sb.ToString() & Prompt
            Case "hdr"
                Return "Header:" & NL & "Date,Time" & If(active.Count > 0, ",", "") & String.Join(",", active) & NL & Prompt
            Case "writeparameters"
                Dim names As New List(Of String)
                For i = 1 To words.Length - 1
                    If Not Available().Contains(words(i)) Then Return "ERROR: unknown parameter " & words(i) & NL & Prompt
                    names.Add(words(i))
                Next
                active.Clear()
                active.AddRange(names)
                Return "parameters written" & NL & Prompt
            Case "wconfig", "cf"
                Return "OK" & NL & Prompt
            Case "bp"
                If arg.Length > 0 Then
                    Dim v As Double
                    If Not Double.TryParse(arg, NumberStyles.Float, Inv, v) OrElse v < 400 OrElse v > 900 Then Return "#ERROR: Invalid value" & NL & Prompt
                    baro = v
                End If
                Return baro.ToString("F1", Inv) & NL & Prompt
            Case "circ"
                If arg = "-on" Then circOn = True
                If arg = "-off" Then circOn = False
                Return "Circulator " & If(circOn, "on", "off") & NL & Prompt
            Case "wipe"
                Return "Wiping" & NL & Prompt
            Case "time", "date"
                If words.Length = 1 Then Return Clock().ToString(If(cmd = "time", "HH:mm:ss", "MM/dd/yy"), Inv) & NL & Prompt
                Try
                    Dim a = Integer.Parse(words(1)), b = Integer.Parse(words(2)), c = Integer.Parse(words(3))
                    Dim target = If(cmd = "time", Clock().Date + New TimeSpan(a, b, c),
                                    New DateTime(If(a < 100, a + 2000, a), b, c) + Clock().TimeOfDay)
                    clockOffset += target - Clock()
                Catch
                    Return "ERR invalid " & cmd & NL & Prompt
                End Try
                Return Prompt
            Case "customparam"
                Dim eq = rest.Substring(arg.Length).Trim()
                If arg.Length = 0 OrElse eq.Length = 0 OrElse Available().Contains(arg) OrElse
                   Not System.Text.RegularExpressions.Regex.IsMatch(arg, "^[A-Za-z][A-Za-z0-9_]{0,15}$") Then
                    Return "ERR parameter not created" & NL & Prompt
                End If
                customs(arg) = eq
                Return "Param created" & NL & Prompt
            Case "delcustomparam"
                If Not customs.Remove(arg) Then Return "ERR no such parameter" & NL & Prompt
                active.Remove(arg)
                Return "Param deleted" & NL & Prompt
            Case "pt"
                If Not Integer.TryParse(arg, n) OrElse SensorAt(n) Is Nothing Then Return "ERR no sensor on port " & arg & NL & Prompt
                port = n
                scrolling = False
                Return "Port " & n & " " & SensorAt(n)(0) & NL & Prompt
            Case "se"
                Return "Sensor " & arg & NL & Prompt
            Case "dv"
                If port = 0 Then Return "ERR no port selected" & NL & Prompt
                Dim v = 0.0
                For Each p In ParamTable
                    Dim f = p.Split(","c)
                    If f(1) = SensorAt(port)(0) Then
                        v = Double.Parse(f(2), Inv) + Double.Parse(f(3), Inv) * Math.Sin(Seconds() / 10.0)
                        Exit For
                    End If
                Next
                Return "dv: " & CInt(v * 100) & "," & (5000 + CInt(v * 10)) & "," & v.ToString("F2", Inv) & NL & Prompt
            Case "exit"
                port = 0
                Return "Port closed" & NL & Prompt
            Case "restart"
                port = 0
                scrolling = False
                Return "Restarting" & NL & Prompt
            Case "calibrate"
                Dim name = rest
                If name.Contains(",") Then name = name.Substring(0, name.IndexOf(","))
                name = name.Trim().Replace(" ", "_")
                If FindParam(name) Is Nothing Then Return "#ERROR: Cannot calibrate " & name & NL & Prompt
                calParam = name
                calRows = 0
                nextCal = DateTime.UtcNow.AddSeconds(1)
                Return "#TEXT1: Calibrating " & name & NL &
                       "#TEXT2: Place the sonde in the standard and wait for a stable reading" & NL &
                       "#OPTION: OK,Quit" & NL
        End Select
        Return "ERR unknown command" & NL & Prompt
    End Function

    Private Function SensorAt(address As Integer) As String()
        For Each s In sensors
            If s(5) = address.ToString(Inv) Then Return s
        Next
        Return Nothing
    End Function

    Private Sub AppendFile(name As String, header As String, line As String)
        Dim text As String = Nothing
        If Not files.TryGetValue(name, text) OrElse text.Length = 0 Then text = header & NL
        files(name) = text & line & NL
    End Sub
End Class
