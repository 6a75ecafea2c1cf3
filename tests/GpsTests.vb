Imports System.Configuration
Imports TMS.GUI.Control
Imports Xunit

''' <summary>
''' Runs the GPS stand-in (stubs/GpsServer, copied beside the tests) with its data file, on the
''' port of the GpsUrl that App.config sets; stops it by closing its standard input.
''' </summary>
Public NotInheritable Class GpsServerFixture
    Implements IDisposable

    Private ReadOnly server As Process

    Public Sub New()
        ' Mono's settings provider reads application settings from the entry assembly's config file,
        ' and the test host has no entry assembly: the setting is put in as a host's config gives it.
        Dim url As String = DirectCast(ConfigurationManager.GetSection("applicationSettings/TMS.GUI.Control.My.MySettings"), ClientSettingsSection).Settings.Get("GpsUrl").Value.ValueXml.InnerText
        Dim settings As ApplicationSettingsBase = DirectCast(GetType(CGridControl).Assembly.GetType("TMS.GUI.Control.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        settings("GpsUrl") = url
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", IO.Path.Combine(dir, "GpsServer.exe"), New Uri(url).Port, IO.Path.Combine(dir, "gps-data.txt"))) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Dim line As Task(Of String) = server.StandardOutput.ReadLineAsync()
        If Not line.Wait(TimeSpan.FromSeconds(30)) OrElse line.Result Is Nothing OrElse Not line.Result.StartsWith("listening") Then
            Dispose()
            Throw New InvalidOperationException("the GPS stand-in did not start")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.StandardInput.Close()
        If Not server.WaitForExit(1000) Then server.Kill()
        server.Dispose()
    End Sub
End Class

''' <summary>The grid's GPS helpers against the stand-in answering from gps-data.txt.</summary>
Public Class GpsTests
    Implements IClassFixture(Of GpsServerFixture)

    Public Sub New(ByVal server As GpsServerFixture)
    End Sub

    <Fact>
    Public Sub LoadCarData_KeysEveryCar_GetCarIdAndMonthMeters()
        NewDatabase()
        Using grid As New CGridControl
            grid.LoadCarData()
            Assert.Equal({"沪A12345=101", "沪B67890=102", "京C24680=201"}, grid.dtGPS.Rows.Cast(Of DataRow)().Select(Function(r) r("NAME").ToString() & "=" & r("CAR_ID").ToString()))
            ' Each car gets a key of its own.
            Assert.Equal(3, grid.dtGPS.Rows.Cast(Of DataRow)().Select(Function(r) r("ID")).Distinct().Count())

            ' March of car 101: 120.5 + 80 + 10 (to 31 March 23:59:59; the 1 April reading is out).
            Assert.Equal("210.5", grid.getMonthMeters("2024-03", grid.getCarID("沪A12345")))
        End Using
    End Sub

    <Fact>
    Public Sub GetCarId_UnknownPlate_And_MonthMeters_CarWithoutReadings_GiveEmpty()
        NewDatabase()
        Using grid As New CGridControl
            grid.LoadCarData()
            Assert.Equal("", grid.getCarID("粤Z00000"))
            Assert.Equal("", grid.getMonthMeters("2024-03", grid.getCarID("沪B67890")))
        End Using
    End Sub
End Class
