Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' Runs the program as its start command does: the instrument stand-in on one end of a socat
''' pseudo-terminal pair whose other end is registered as a serial port, and the program's own
''' default Main window on a UI thread with a message loop. Shared by every test class.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "manta-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly Instrument As InstrumentStandIn.Instrument
    ''' <summary>Every command the stand-in received, one "< command" line each.</summary>
    Public ReadOnly Received As New StringWriter
    Private ReadOnly socat As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Folder, "config"))
        File.Delete(Folder & "/COM7")
        socat = Process.Start("socat", "pty,raw,echo=0,link=" & Folder & "/INST pty,raw,echo=0,link=" & Folder & "/COM7")
        Ui.WaitFor(Function() File.Exists(Folder & "/COM7"), 5)
        InstrumentStandIn.Instrument.Register(Folder & "/COM7")
        Instrument = New InstrumentStandIn.Instrument(Folder & "/INST")
        Console.SetOut(TextWriter.Synchronized(Received))
        Instrument.Echo = True
        Instrument.Start()
        Ui.Run(Sub() Ui.Forms.Main.Show())
        Assert.True(Ui.WaitFor(Function() Ui.Forms.Main.ToolStripStatusLabel1.Text = "Connected on " AndAlso Ui.Forms.Main.commandsToExecute = "", 60), "the program did not connect")
    End Sub

    Public Function ReceivedSince(ByVal mark As Integer) As String
        Return Received.ToString().Substring(mark)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub() Ui.Forms.Main.Close())
        Instrument.Stop()
        If Not socat.HasExited Then socat.Kill()
        InstrumentStandIn.Instrument.Unregister()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

''' <summary>
''' The UI thread the program's windows live on (default instances are per thread), and ways
''' for a test to act on it and wait for results.
''' </summary>
Friend Module Ui
    Private marshal As Control

    Public ReadOnly Property Forms As Global.Manta2_Control_Software.My.MyProject.MyForms
        Get
            Return Global.Manta2_Control_Software.My.MyProject.Forms
        End Get
    End Property

    Private Function Marshaller() As Control
        If marshal Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim uiThread As New Thread(Sub()
                                           marshal = New Control()
                                           marshal.CreateControl()
                                           ready.Set()
                                           Application.Run()
                                       End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
            ready.WaitOne()
        End If
        Return marshal
    End Function

    Public Sub Run(ByVal action As Action)
        Marshaller().Invoke(action)
    End Sub

    Public Function Run(Of T)(ByVal func As Func(Of T)) As T
        Return CType(Marshaller().Invoke(func), T)
    End Function

    ''' <summary>Starts an action that may open a modal dialog, without waiting for it.</summary>
    Public Sub Post(ByVal action As Action)
        Marshaller().BeginInvoke(action)
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do
            If Run(condition) Then Return True
            Thread.Sleep(100)
        Loop While DateTime.Now < deadline
        Return False
    End Function

    ''' <summary>Waits for a visible window of the given type and returns it.</summary>
    Public Function OpenWindow(Of T As Form)(Optional ByVal seconds As Double = 10) As T
        Return DirectCast(OpenWindow(Function(f) TypeOf f Is T, seconds), T)
    End Function

    ''' <summary>Waits for a visible window whose type has the given name (under Mono a MessageBox
    ''' is a "MessageBoxForm") and returns it.</summary>
    Public Function OpenWindow(ByVal typeName As String, Optional ByVal seconds As Double = 20) As Form
        Return OpenWindow(Function(f) f.GetType().Name = typeName, seconds)
    End Function

    Private Function OpenWindow(ByVal match As Func(Of Form, Boolean), ByVal seconds As Double) As Form
        Dim found As Form = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso match(f))
                    Return found IsNot Nothing
                End Function, seconds)
        Assert.NotNull(found)
        Return found
    End Function

    ''' <summary>One of Main's private timers (a WithEvents property), by name; call on the UI thread.</summary>
    Public Function MainTimer(ByVal name As String) As Windows.Forms.Timer
        Return DirectCast(GetType(Global.Manta2_Control_Software.Main).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Forms.Main), Windows.Forms.Timer)
    End Function

    ''' <summary>The text a Mono message box shows.</summary>
    Public Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function
End Module
