Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    ''' <summary>
    ''' The shared Map collection keeps xUnit from running these tests in parallel with the other
    ''' map tests, which matters because one test here rewrites system settings that any of them may
    ''' read.
    ''' </summary>
    <Collection("Map")>
    Public Class RouteConfigTests

        ''' <summary>
        ''' The default settings come from the system settings; a stored priority of 0 means time.
        ''' </summary>
        <Fact>
        Public Sub DefaultComesFromTheSettings()
            Dim keys = {"RouteConfigCalcMethod", "RouteConfigFerry", "RouteConfigStartingPoint", "RouteConfigUseTollway"}
            ' The current values are kept by index, in the same order as keys, so the Finally
            ' block can put back exactly what was there before the test.
            Dim saved = keys.Select(Function(k) SystemInfo.Value(k)).ToArray()
            Try
                ' The test expects calc method 0 to read as time priority, 1 as ferry on, 2 as a
                ' highway start and 0 as no tollway.
                SystemInfo.SetValue("RouteConfigCalcMethod", "0")
                SystemInfo.SetValue("RouteConfigFerry", "1")
                SystemInfo.SetValue("RouteConfigStartingPoint", "2")
                SystemInfo.SetValue("RouteConfigUseTollway", "0")

                Dim config = RouteConfigFactory.Create()

                Assert.Equal(CalculatePriority.Time, config.RouteCalcPriority)
                Assert.True(config.Ferry)
                Assert.Equal(StartingPoint.OnHighway, config.StartingPoint)
                Assert.False(config.UseTollway)
            Finally
                For i = 0 To keys.Length - 1
                    SystemInfo.SetValue(keys(i), saved(i))
                Next
            End Try
        End Sub

        ''' <summary>
        ''' An order keeps its settings as bits in d_denpyou.route_config: 9 is time priority,
        ''' no ferry, highway start and tollway.
        ''' </summary>
        <Fact>
        Public Sub OrderSettingsComeFromItsBits()
            ' The result of Execute is taken as the new row's id, both for Create and for the
            ' delete below; 9 is 1 + 8.
            Dim id = CInt(Execute("insert into d_denpyou (route_config) values (@route_config);", "@route_config", 9))
            Try
                Dim config = RouteConfigFactory.Create(id)

                Assert.Equal(CalculatePriority.Time, config.RouteCalcPriority)
                Assert.False(config.Ferry)
                Assert.Equal(StartingPoint.OnHighway, config.StartingPoint)
                Assert.True(config.UseTollway)
            Finally
                Execute("delete from d_denpyou where id = @id;", "@id", id)
            End Try
        End Sub

        ''' <summary>
        ''' Distance priority, ferry and road start give bits 2 and 4; UseVICS is not stored.
        ''' </summary>
        <Fact>
        Public Sub BitsHoldEachChoice()
            Dim config As New RouteConfig(CalculatePriority.Distance, True, StartingPoint.OnRoad, False, True)

            ' 6 is 2 + 4 and shares no bit with the 9 of the previous test, whose four choices are
            ' each the opposite of these.
            Assert.Equal(6, config.ToBitFlag())
            Dim back As New RouteConfig(config.ToBitFlag())
            Assert.Equal(CalculatePriority.Distance, back.RouteCalcPriority)
            Assert.True(back.Ferry)
            Assert.Equal(StartingPoint.OnRoad, back.StartingPoint)
            Assert.False(back.UseTollway)
            ' UseVICS was passed as True but comes back False, because the flag carries only the
            ' other four choices.
            Assert.False(back.UseVICS)
        End Sub

    End Class

End Namespace
