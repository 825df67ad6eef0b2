' Polls for a SimConnect connection to the flight simulator, then, every fixed number of timer
' ticks, asks for the user aircraft's title and position, looks up a METAR near that position
' through the weather service in settings, and pushes it to the simulator as global weather. The
' ConnectSim timer creates the SimConnect object. Replies arrive as the window message
' WM_USER_SIMCONNECT, which DefWndProc passes to ReceiveMessage so the OnRecv handlers run on the
' UI thread. The open handler swaps the connect timer for the request timer, and closeConnection
' swaps them back. The p3d_simconnect field is shared by all of these and is Nothing while
' disconnected.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices

Public Class Form1

    Private p3d_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect
    ''' <summary>
    ''' WM_USER + 2 (0x402) is the message id SimConnect posts to this form's handle when data is
    ''' waiting; DefWndProc compares incoming messages against it.
    ''' </summary>
    Const WM_USER_SIMCONNECT As Integer = &H400 + 2
    Enum DataRequests
        Request_1 = 1
    End Enum
    ''' <summary>
    ''' Number of 30-tick blocks between two position requests; also the progress bar's maximum.
    ''' </summary>
    Private Uptime As Integer = 5
    ''' <summary>
    ''' Ticks counted inside the current 30-tick block.
    ''' </summary>
    Private line As Integer
    ''' <summary>
    ''' Completed 30-tick blocks since the last request; reset to 0 when a request is sent.
    ''' </summary>
    Dim Upmin As Integer
    Enum StructDefinitions
        Struct1 = 1
    End Enum

    ''' <summary>
    ''' Sequential layout with Pack 1 and a 256-char ANSI buffer must mirror the data definition
    ''' built in initDataRequest, field for field and in the same order, or the received bytes land
    ''' in the wrong fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Ansi)> Structure Struct1
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=256)>
        Public title As String
        Public latitude As Double
        Public longitude As Double
        Public altitude As Double
    End Structure

    Enum EVENTS
        MENU_ONE = 0
    End Enum

    Public Sub New()
        InitializeComponent()
        p3d_simconnect = Nothing
        line = 0
        Upmin = 0
        SetButtons(True, False, False)
    End Sub

    Private Sub ConnectSim_Tick(sender As Object, e As EventArgs) Handles ConnectSim.Tick
        If p3d_simconnect Is Nothing Then
            Try
                ' If the constructor throws, the field stays Nothing and the next tick tries
                ' again.
                p3d_simconnect = New Microsoft.FlightSimulator.SimConnect.SimConnect("Data Request", Me.Handle, WM_USER_SIMCONNECT, Nothing, 0)
                initDataRequest()
                DisplayText("Request waiting... (P3D)")
                Style = MetroFramework.MetroColorStyle.Blue

            Catch ex As Exception
                DisplayText("Failed to connect | please restart of simulator")
                Style = MetroFramework.MetroColorStyle.Pink
            End Try
        Else
            ' A connection object still present on a tick means the open reply has not arrived,
            ' since OnRecvOpen turns this timer off; it is closed so the next tick starts over.
            DisplayText("Error - simulator not found!")
            Style = MetroFramework.MetroColorStyle.Red
            closeConnection()
        End If
    End Sub

    Private Sub requestDatasim_Tick(sender As Object, e As EventArgs) Handles requestDatasim.Tick
        ' Trace: Upmin becomes k on tick 30k+1, so it reaches 5 on tick 151, the request fires,
        ' and both counters restart, giving one request every 150 ticks.
        If line = 30 Then
            Upmin += 1
            line = 0
        End If
        If Upmin = Uptime Then
            Upmin = 0
            line = 0
            ' The reply is delivered to OnRecvSimobjectDataBytype tagged with Request_1.
            p3d_simconnect.RequestDataOnSimObjectType(DataRequests.Request_1, StructDefinitions.Struct1, 0, 0)
        End If
        ' Upmin is reset to 0 as soon as it equals Uptime, so the bar shows 0 to 4 of 5 and never
        ' fills.
        Me.procbar.Maximum = Uptime
        Me.procbar.Value = Upmin
        line += 1
    End Sub

    ''' <summary>
    ''' Every call shown enables exactly one of the two timers, so connecting and requesting never
    ''' run together.
    ''' </summary>
    Private Sub SetButtons(ByVal bConnect As Boolean, ByVal bRequest As Boolean, ByVal bDisconnect As Boolean)
        ConnectSim.Enabled = bConnect
        requestDatasim.Enabled = bRequest
    End Sub


    Sub Updateweater(ByVal str As String)
        ' The extracted report is prefixed with "GLOB " before being sent as the observation, then
        ' global weather mode is set.
        p3d_simconnect.WeatherSetObservation(5, "GLOB " + str)
        p3d_simconnect.WeatherSetModeGlobal()

    End Sub

    Private Sub initDataRequest()

        AddHandler p3d_simconnect.OnRecvOpen, AddressOf p3d_simconnect_OnRecvOpen
        AddHandler p3d_simconnect.OnRecvQuit, AddressOf p3d_simconnect_OnRecvQuit
        AddHandler p3d_simconnect.OnRecvException, AddressOf p3d_simconnect_OnRecvException

        ' Datum ids 0 to 3 follow the Struct1 field order; STRING256 pairs with the 256-char
        ' ByValTStr title.
        p3d_simconnect.AddToDataDefinition(StructDefinitions.Struct1, "Title", "", Microsoft.FlightSimulator.SimConnect.SIMCONNECT_DATATYPE.STRING256, 0.0F, 0)
        p3d_simconnect.AddToDataDefinition(StructDefinitions.Struct1, "Plane Latitude", "degrees", Microsoft.FlightSimulator.SimConnect.SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 1)
        p3d_simconnect.AddToDataDefinition(StructDefinitions.Struct1, "Plane Longitude", "degrees", Microsoft.FlightSimulator.SimConnect.SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 2)
        p3d_simconnect.AddToDataDefinition(StructDefinitions.Struct1, "Plane Altitude", "feet", Microsoft.FlightSimulator.SimConnect.SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 3)

        ' Registering the struct lets dwData(0) in the data handler be converted straight to
        ' Struct1.
        p3d_simconnect.RegisterDataDefineStruct(Of Struct1)(StructDefinitions.Struct1)

        AddHandler p3d_simconnect.OnRecvSimobjectDataBytype, AddressOf p3d_simconnect_OnRecvSimobjectDataBytype


    End Sub

    Private Sub p3d_simconnect_OnRecvOpen(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As Microsoft.FlightSimulator.SimConnect.SIMCONNECT_RECV_OPEN)
        DisplayText("Connected to Prepar3D")
        SetButtons(False, True, True)
        Style = MetroFramework.MetroColorStyle.Blue
    End Sub

    Private Sub p3d_simconnect_OnRecvQuit(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As Microsoft.FlightSimulator.SimConnect.SIMCONNECT_RECV)
        DisplayText("Prepar3D has exited")
        ' Disposing and clearing the object re-enables the connect timer, so the form waits for
        ' the simulator to return.
        closeConnection()
    End Sub

    Private Sub p3d_simconnect_OnRecvException(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As Microsoft.FlightSimulator.SimConnect.SIMCONNECT_RECV_EXCEPTION)
        ' Only the exception code is shown; the connection is kept.
        DisplayText("Exception received: " + data.dwException.ToString())
    End Sub

    ''' <summary>
    ''' Half the side, in degrees, of the box around the aircraft in which METAR stations are sought.
    ''' </summary>
    Const WeatherBox As Double = 1

    ''' <summary>
    ''' Looks up the METAR of the station nearest the aircraft and sets it, from its time group on,
    ''' as the simulator's global weather.
    ''' </summary>
    Private Sub p3d_simconnect_OnRecvSimobjectDataBytype(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As Microsoft.FlightSimulator.SimConnect.SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE)
        If data.dwRequestID = DataRequests.Request_1 Then
            ' Only the first returned object is read.
            Dim pos As Struct1 = data.dwData(0)
            ' Example: latitude 41.3 and longitude 28.7 give bbox "40.3,27.7,42.3,29.7". Each
            ' Double is converted to text in the current culture, and rep turns a comma decimal
            ' such as "40,3" into "40.3".
            Dim metar = getver.Get_xml_file(My.Settings.WeatherService + "?format=xml&bbox=" + rep(pos.latitude - WeatherBox) + "," + rep(pos.longitude - WeatherBox) + "," + rep(pos.latitude + WeatherBox) + "," + rep(pos.longitude + WeatherBox), "raw_text")
            ' Keeps everything from the six-digit Z time group to the end of the line, e.g. "XXXX
            ' 121530Z 27010KT 9999" yields "121530Z 27010KT 9999"; text without such a group takes
            ' the else branch.
            Dim report = Regex.Match(metar, "\b\d{6}Z\b.*")
            If report.Success Then
                Updateweater(report.Value)
                DisplayText("Weather set: " + metar)
            Else
                DisplayText("No weather report: " + metar)
            End If
        End If
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        closeConnection()
        SetButtons(True, False, False)
    End Sub

    ''' <summary>
    ''' Makes decimal numbers use a dot for the query string whatever the current culture's
    ''' separator is.
    ''' </summary>
    Function rep(ByVal s As String) As String
        Return s.Replace(",", ".")
    End Function

    Private Sub closeConnection()
        If p3d_simconnect IsNot Nothing Then
            ' With the object disposed and cleared, the connect timer builds a new one on its next tick.
            p3d_simconnect.Dispose()
            p3d_simconnect = Nothing
            DisplayText("Connection Closed - P3D")
            SetButtons(True, False, False)

        End If

    End Sub

    Public Sub DisplayText(ByVal text As String)
        tblb.Text = text
    End Sub

    ''' <summary>
    ''' Only WM_USER_SIMCONNECT is intercepted; every other message goes to the base handling. The
    ''' Nothing check drops messages that arrive after the connection is closed.
    ''' </summary>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_USER_SIMCONNECT Then
            If Not p3d_simconnect Is Nothing Then
                p3d_simconnect.ReceiveMessage()
            End If
        Else
            MyBase.DefWndProc(m)
        End If

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        WeaterStation.Load.init()

    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The same call with True also runs on every closing attempt, and the show items call it
        ' with False.
        getver.Trymod(True)
    End Sub

    ''' <summary>
    ''' Closing by the user is cancelled here, so the exit items call Dispose after Close. Other
    ''' closes, such as a Windows shutdown or logoff, go on to FormClosed.
    ''' </summary>
    Private Sub Form1_Closing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        getver.Trymod(True)
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem1.Click
        Close()
        Dispose()
    End Sub

    Private Sub CheckUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckUpdateToolStripMenuItem.Click
        tblb.Text = getver.Get_xml_file("https://raw.githubusercontent.com/MiteDex/FsxWeater/master/update.xml", "FILE")
    End Sub

    Private Sub UpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToolStripMenuItem.Click
        tblb.Text = getver.Get_xml_file("https://raw.githubusercontent.com/MiteDex/FsxWeater/master/update.xml", "FILE")
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem2.Click
        Close()
        Dispose()
    End Sub

    Private Sub ShowAppToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowAppToolStripMenuItem.Click
        getver.Trymod(False)
    End Sub

    Private Sub trybar_DoubleClick(sender As Object, e As EventArgs) Handles trybar.DoubleClick
        getver.Trymod(False)
    End Sub

    Private Sub StatusStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub ReportİssueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportİssueToolStripMenuItem.Click
        Process.Start("https://github.com/MiteDex/FsxWeater/issues")
    End Sub

    Private Sub ManuelUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManuelUpdateToolStripMenuItem.Click
        Process.Start("https://github.com/MiteDex/FsxWeater/tree/master/updates")
    End Sub


End Class
