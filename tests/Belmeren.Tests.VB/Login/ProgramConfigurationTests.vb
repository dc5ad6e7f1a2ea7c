Imports System.Configuration
Imports System.IO
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Gantt
Imports Xunit

''' <summary>
''' The program's shipped configuration (Belmeren.Mivetia.exe.config), opened as the screens open it
''' (ConfigurationExpress.GetConfiguration: the exe's own file), from a copy in the temporary folder.
''' </summary>
Public Class ProgramConfigurationTests

    ''' <summary>
    ''' Each section that a screen reads from the exe's file by its class's name, and that no code adds.
    ''' </summary>
    <Fact>
    Public Sub TheScreensFindTheirSections()
        Dim config = Open(CopyOfTheShippedFile())
        For Each sectionType In {GetType(Belmeren.Mivetia.Delivery.DeliverySection), GetType(Belmeren.Mivetia.Delivery.ReportCreateSection),
                                 GetType(DeliveryGanttSection), GetType(Belmeren.Mivetia.Order2.OrderListFieldsSection),
                                 GetType(Belmeren.Mivetia.Ark.DriverBillDailyFieldSection), GetType(Belmeren.Mivetia.Drivers.DriverBillSearchFieldsSection),
                                 GetType(Belmeren.Mivetia.Drivers.DriverBillSubmitFieldsSection), GetType(Belmeren.Mivetia.Drivers.DriverBillHistoryFieldsSection),
                                 GetType(Belmeren.Mivetia.Drivers.DriverAllowanceFieldsSection), GetType(Belmeren.Mivetia.Drivers.DriverBillHistoryListFieldsSection)}
            Assert.IsType(sectionType, config.GetSection(sectionType.Name))
        Next
    End Sub

    ''' <summary>
    ''' The day gantt's driver groups and status, saved as its SaveSettings saves them, are there when it opens next.
    ''' </summary>
    <Fact>
    Public Sub TheGanttsChoicesAreKept()
        Dim file = CopyOfTheShippedFile()
        Dim config = Open(file)
        With DirectCast(config.GetSection("DeliveryGanttSection"), DeliveryGanttSection)
            .SelectedGroups = "3,5"
            .SlipStatus = SlipStatus.Dispatch
        End With
        config.Save(ConfigurationSaveMode.Modified)

        Dim again = DirectCast(Open(file).GetSection("DeliveryGanttSection"), DeliveryGanttSection)
        Assert.Equal("3,5", again.SelectedGroups)
        Assert.Equal(SlipStatus.Dispatch, again.SlipStatus)
    End Sub

    Private Shared Function CopyOfTheShippedFile() As String
        Dim file = Path.Combine(Path.GetTempPath(), "Belmeren.Mivetia.exe.config")
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Belmeren.Mivetia.exe.config"), file, True)
        Return file
    End Function

    Private Shared Function Open(file As String) As Configuration
        Return ConfigurationManager.OpenMappedExeConfiguration(New ExeConfigurationFileMap With {.ExeConfigFilename = file}, ConfigurationUserLevel.None)
    End Function

End Class
