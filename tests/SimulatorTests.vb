Imports System.IO
Imports MetroFramework
Imports Xunit

''' <summary>The connection jobs against the simulator stand-in.</summary>
Public Class SimulatorTests

    Shared ReadOnly Aircraft As String() = RunningProgram.Aircraft("41.2", "28.7")

    <Fact>
    Public Sub NoSimulatorFailsToConnectInPink()
        Using program As New RunningProgram()
            ' This is a bare Tick rather than Connect, because Connect would wait up to ten
            ' seconds for a "Connected" status that never comes.
            program.Tick(program.Form.ConnectSim)
            Assert.Equal("Failed to connect | please restart of simulator", program.Run(Function() program.Form.tblb.Text))
            Assert.Equal(MetroColorStyle.Pink, program.Run(Function() program.Form.Style))
        End Using
    End Sub

    <Fact>
    Public Sub RunningSimulatorConnectsInBlueAndStartsRequesting()
        Using program As New RunningProgram(Aircraft)
            Assert.Equal("Connected to Prepar3D", program.Connect())
            program.Run(Sub()
                            Assert.Equal(MetroColorStyle.Blue, program.Form.Style)
                            Assert.False(program.Form.ConnectSim.Enabled)
                            Assert.True(program.Form.requestDatasim.Enabled)
                        End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SimulatorExitClosesTheConnectionAndItReconnects()
        Using program As New RunningProgram(Aircraft)
            program.Connect()
            File.Delete(program.State)
            Assert.Equal("Connection Closed - P3D", program.Status("Connection Closed"))
            Assert.True(program.Run(Function() program.Form.ConnectSim.Enabled And Not program.Form.requestDatasim.Enabled))
            ' Writing the file back lets the next connect tick open a new connection.
            File.WriteAllLines(program.State, Aircraft)
            Assert.Equal("Connected to Prepar3D", program.Connect())
        End Using
    End Sub

    <Fact>
    Public Sub UnknownDatumIsReportedAsAnException()
        Using program As New RunningProgram(Aircraft.Take(3).ToArray())
            program.Connect()
            ' All 151 ticks run in one call on the UI thread, and Status then waits for the posted
            ' reply.
            program.Tick(program.Form.requestDatasim, 151)
            Assert.Equal("Exception received: 7", program.Status("Exception"))
        End Using
    End Sub

End Class
