' Entry point of the instrument stand-in (stands in for the sonde on its serial link).
'   mono Instrument.exe PTY [COMPATH]     answer commands on PTY; with COMPATH, first register
'                                         COMPATH (the program's end) as a serial port
'   mono Instrument.exe --register COMPATH
'   mono Instrument.exe --unregister
Imports System.Threading

Module Program
    Function Main(args As String()) As Integer
        If args.Length = 2 AndAlso args(0) = "--register" Then
            Instrument.Register(args(1))
            Return 0
        End If
        If args.Length = 1 AndAlso args(0) = "--unregister" Then
            Instrument.Unregister()
            Return 0
        End If
        If args.Length < 1 OrElse args.Length > 2 OrElse args(0).StartsWith("--") Then
            Console.Error.WriteLine("usage: Instrument.exe PTY [COMPATH] | --register COMPATH | --unregister")
            Return 2
        End If
        If args.Length = 2 Then Instrument.Register(args(1))
        Dim sonde As New Instrument(args(0))
        sonde.Echo = True
        sonde.Start()
        Console.WriteLine("Instrument stand-in answering on " & args(0))
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function
End Module
