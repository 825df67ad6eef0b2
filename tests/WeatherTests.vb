Imports System.IO
Imports Xunit

''' <summary>The position reply turned into the real weather, through the METAR stand-in.</summary>
Public Class WeatherTests

    <Fact>
    Public Sub NearestStationsReportBecomesTheGlobalWeather()
        Using program As New RunningProgram(RunningProgram.Aircraft("41.2", "28.7"))
            program.Connect()
            program.Tick(program.Form.requestDatasim, 151)
            Assert.Equal("Weather set: LTFM 151950Z 03014KT CAVOK 07/02 Q1021 NOSIG", program.Status("Weather set"))
            File.WriteAllLines(program.State, RunningProgram.Aircraft("40.1", "33.1"))
            program.Tick(program.Form.requestDatasim, 150)
            program.Status("Weather set: LTAC")
            ' Each report gives two lines: an observation with 5 and GLOB before the report body,
            ' then a switch to global mode.
            Assert.Equal({"WeatherSetObservation 5 GLOB 151950Z 03014KT CAVOK 07/02 Q1021 NOSIG", "WeatherSetModeGlobal",
                          "WeatherSetObservation 5 GLOB 151950Z 25006KT 6000 BR SCT015 BKN040 02/01 Q1017", "WeatherSetModeGlobal"},
                         File.ReadAllLines(program.State & ".weather"))
        End Using
    End Sub

    <Fact>
    Public Sub NoReportNearTheAircraftSendsNoObservation()
        Using program As New RunningProgram(RunningProgram.Aircraft("0", "-30"))
            program.Connect()
            program.Tick(program.Form.requestDatasim, 151)
            Assert.Equal("No weather report: No raw_text found", program.Status("No weather report"))
            ' With no file, neither weather call was made.
            Assert.False(File.Exists(program.State & ".weather"))
        End Using
    End Sub

End Class
