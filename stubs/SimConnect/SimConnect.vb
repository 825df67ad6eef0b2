' Stand-in for the Prepar3D simulator and its managed SimConnect library, which can't be had here.
' The simulator runs while the state file named by the SIMCONNECT_STATE environment variable
' exists; its lines "Name=value" give the simulation variables. Replies are queued and announced
' to the client's window under its message id, as the real library does; ReceiveMessage raises
' them. A connection holds the state file open until it is disposed, as the real one holds its
' pipe to the simulator. Weather calls are appended as lines to the state file's path plus ".weather".
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Namespace Microsoft.FlightSimulator.SimConnect

    Public Enum SIMCONNECT_DATATYPE
        FLOAT64
        STRING256
    End Enum

    Public Class SIMCONNECT_RECV
    End Class

    Public Class SIMCONNECT_RECV_OPEN
        Inherits SIMCONNECT_RECV
    End Class

    Public Class SIMCONNECT_RECV_EXCEPTION
        Inherits SIMCONNECT_RECV
        Public dwException As UInteger
    End Class

    Public Class SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE
        Inherits SIMCONNECT_RECV
        Public dwRequestID As UInteger
        Public dwData As Object()
    End Class

    Public Class SimConnect
        Implements IDisposable

        ''' <summary>SimConnect's exception number for a name it does not recognise.</summary>
        Const EXCEPTION_NAME_UNRECOGNIZED As UInteger = 7
        Shared ReadOnly WndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)

        Public Event OnRecvOpen(sender As SimConnect, data As SIMCONNECT_RECV_OPEN)
        Public Event OnRecvQuit(sender As SimConnect, data As SIMCONNECT_RECV)
        Public Event OnRecvException(sender As SimConnect, data As SIMCONNECT_RECV_EXCEPTION)
        Public Event OnRecvSimobjectDataBytype(sender As SimConnect, data As SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE)

        Private ReadOnly statePath As String
        Private ReadOnly window As Control
        Private ReadOnly messageId As Integer
        Private ReadOnly pending As New Queue(Of Action)
        Private ReadOnly datums As New Dictionary(Of Integer, SortedList(Of UInteger, String))
        Private ReadOnly structs As New Dictionary(Of Integer, Type)
        Private ReadOnly quitWatch As Threading.Timer
        Private ReadOnly connection As FileStream

        Public Sub New(szName As String, hWnd As IntPtr, UserEventWin32 As UInteger, hEventHandle As Threading.WaitHandle, ConfigIndex As UInteger)
            statePath = Environment.GetEnvironmentVariable("SIMCONNECT_STATE")
            If statePath Is Nothing OrElse Not File.Exists(statePath) Then
                Throw New Global.System.Runtime.InteropServices.COMException("No simulator is running.")
            End If
            connection = New FileStream(statePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
            window = Control.FromHandle(hWnd)
            messageId = UserEventWin32
            Post(Sub() RaiseEvent OnRecvOpen(Me, New SIMCONNECT_RECV_OPEN()))
            quitWatch = New Threading.Timer(AddressOf WatchQuit, Nothing, 1000, 1000)
        End Sub

        Private Sub WatchQuit(state As Object)
            If Not File.Exists(statePath) Then
                quitWatch.Dispose()
                Post(Sub() RaiseEvent OnRecvQuit(Me, New SIMCONNECT_RECV()))
            End If
        End Sub

        ''' <summary>Queues a reply and posts the client's message for it to the window.</summary>
        Private Sub Post(reply As Action)
            SyncLock pending
                pending.Enqueue(reply)
            End SyncLock
            Try
                window.BeginInvoke(Sub() WndProc.Invoke(window, {Message.Create(window.Handle, messageId, IntPtr.Zero, IntPtr.Zero)}))
            Catch ex As InvalidOperationException
                ' The window is gone; like PostMessage, the post is lost.
            End Try
        End Sub

        Public Sub ReceiveMessage()
            Dim reply As Action = Nothing
            Do
                SyncLock pending
                    If pending.Count = 0 Then Return
                    reply = pending.Dequeue()
                End SyncLock
                reply()
            Loop
        End Sub

        Public Sub AddToDataDefinition(DefineID As [Enum], DatumName As String, UnitsName As String, DatumType As SIMCONNECT_DATATYPE, fEpsilon As Single, DatumID As UInteger)
            Dim id = Convert.ToInt32(DefineID)
            If Not datums.ContainsKey(id) Then datums(id) = New SortedList(Of UInteger, String)
            datums(id)(DatumID) = DatumName
        End Sub

        Public Sub RegisterDataDefineStruct(Of T)(dwID As [Enum])
            structs(Convert.ToInt32(dwID)) = GetType(T)
        End Sub

        ''' <summary>Reads the state file and replies with its values in the registered structure,
        ''' filled in datum-id order, or with an exception for a datum it lacks.</summary>
        Public Sub RequestDataOnSimObjectType(RequestID As [Enum], DefineID As [Enum], dwRadiusMeters As UInteger, type As UInteger)
            Dim values As New Dictionary(Of String, String)
            For Each line In File.ReadAllLines(statePath)
                Dim pair = line.Split({"="c}, 2)
                If pair.Length = 2 Then values(pair(0).Trim()) = pair(1).Trim()
            Next
            Dim id = Convert.ToInt32(DefineID)
            Dim reply As ValueType = Activator.CreateInstance(structs(id))
            Dim fields = structs(id).GetFields()
            Dim i = 0
            For Each datum In datums(id).Values
                If Not values.ContainsKey(datum) Then
                    Post(Sub() RaiseEvent OnRecvException(Me, New SIMCONNECT_RECV_EXCEPTION With {.dwException = EXCEPTION_NAME_UNRECOGNIZED}))
                    Return
                End If
                fields(i).SetValue(reply, Convert.ChangeType(values(datum), fields(i).FieldType, CultureInfo.InvariantCulture))
                i += 1
            Next
            Post(Sub() RaiseEvent OnRecvSimobjectDataBytype(Me, New SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE With {.dwRequestID = Convert.ToUInt32(RequestID), .dwData = {reply}}))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            quitWatch.Dispose()
            connection.Dispose()
        End Sub

        Public Sub WeatherSetObservation(Seconds As UInteger, szMETAR As String)
            File.AppendAllText(statePath & ".weather", "WeatherSetObservation " & Seconds & " " & szMETAR & Environment.NewLine)
        End Sub

        Public Sub WeatherSetModeGlobal()
            File.AppendAllText(statePath & ".weather", "WeatherSetModeGlobal" & Environment.NewLine)
        End Sub

    End Class

End Namespace
