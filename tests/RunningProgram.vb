Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports WeaterStation

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its Sub Main does, on a thread of its own with its own message loop,
''' against a simulator state file and the METAR stand-in, and runs test steps on that thread.
''' </summary>
Public Class RunningProgram
    Implements IDisposable

    Public Form As Form1
    Public ReadOnly State As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly uiThread As Thread

    ''' <summary>Lines of the simulator state file; none means no simulator is running.</summary>
    Public Sub New(ParamArray simulator As String())
        If simulator.Length > 0 Then File.WriteAllLines(State, simulator)
        Environment.SetEnvironmentVariable("SIMCONNECT_STATE", State)
        Dim ready As New ManualResetEventSlim()
        uiThread = New Thread(
            Sub()
                AddHandler Application.Idle, Sub()
                                                 Form = Global.WeaterStation.My.MyProject.Forms.Form1
                                                 ready.Set()
                                             End Sub
                Global.WeaterStation.My.MyProject.Application.Run(New String() {})
            End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.Wait(20000)
    End Sub

    ''' <summary>Lines of a state file with the aircraft at the given position.</summary>
    Public Shared Function Aircraft(latitude As String, longitude As String) As String()
        Return {"Title=Test Aircraft", "Plane Latitude=" & latitude, "Plane Longitude=" & longitude, "Plane Altitude=5000"}
    End Function

    ''' <summary>Sets a decimal comma, keeps test traffic on this machine and starts the METAR
    ''' stand-in at a free port.</summary>
    Shared Sub New()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:9")
        Environment.SetEnvironmentVariable("https_proxy", "http://127.0.0.1:9")
        Environment.SetEnvironmentVariable("no_proxy", "127.0.0.1")
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim prefix = "http://127.0.0.1:" & CType(probe.LocalEndpoint, Net.IPEndPoint).Port & "/"
        probe.Stop()
        Program.Start(prefix)
        Global.WeaterStation.My.MySettings.Default("WeatherService") = prefix & "api/data/metar"
    End Sub

    Public Function Run(Of T)(work As Func(Of T)) As T
        Return CType(Form.Invoke(work), T)
    End Function

    Public Sub Run(work As Action)
        Form.Invoke(work)
    End Sub

    ''' <summary>Raises a timer's Tick as its interval passing would.</summary>
    Public Sub Tick(timer As Windows.Forms.Timer, Optional times As Integer = 1)
        Dim onTick = GetType(Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Run(Sub()
                For i = 1 To times
                    onTick.Invoke(timer, {EventArgs.Empty})
                Next
            End Sub)
    End Sub

    ''' <summary>Lets the message loop run until the status bar shows text, then returns it.</summary>
    Public Function Status(text As String) As String
        Dim shown = ""
        For i = 1 To 200
            shown = Run(Function() Form.tblb.Text)
            If shown.StartsWith(text) Then Exit For
            Thread.Sleep(50)
        Next
        Return shown
    End Function

    ''' <summary>Raises the connect timer's Tick and lets the simulator's open reply arrive.</summary>
    Public Function Connect() As String
        Tick(Form.ConnectSim)
        Return Status("Connected")
    End Function

    ''' <summary>Whether no SimConnect object holds the simulator's state file open any more.</summary>
    Public Function Released() As Boolean
        Try
            File.Open(State, FileMode.Open, FileAccess.Read, FileShare.None).Dispose()
            Return True
        Catch ex As IOException
            Return False
        End Try
    End Function

    Public Function Ended() As Boolean
        Return uiThread.Join(10000)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If uiThread.IsAlive Then Run(Sub() Form.ExitToolStripMenuItem1.PerformClick())
        Ended()
        File.Delete(State)
        File.Delete(State & ".weather")
    End Sub

End Class
