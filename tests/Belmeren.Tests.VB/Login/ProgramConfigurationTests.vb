Imports System.Configuration
Imports System.IO
Imports System.Runtime.Serialization
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Gantt
Imports Belmeren.Mivetia.Gantt.Views
Imports Belmeren.Mivetia.Windows
Imports Xunit

''' <summary>
''' The program's shipped configuration (Belmeren.Mivetia.exe.config), opened as the screens open it
''' (ConfigurationExpress.GetConfiguration: the exe's own file), from a copy in the temporary folder.
''' </summary>
Public Class ProgramConfigurationTests

    Public Sub New()
        Belmeren.Tests.WpfStandIns.Install()
    End Sub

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
        SaveGanttChoices(file)

        Dim again = DirectCast(Open(file).GetSection("DeliveryGanttSection"), DeliveryGanttSection)
        Assert.Equal("3,5", again.SelectedGroups)
        Assert.Equal(SlipStatus.Dispatch, again.SlipStatus)
    End Sub

    ''' <summary>
    ''' Closing a gantt (day or week) as the navigator does (Using the screen, which disposes it) saves its choices:
    ''' the window's own Dispose(Boolean) leaves the base's out, and the view model saves in its Dispose. The window is
    ''' made as far as Mono lets (its constructor loads its XAML), and its view model saves as SaveSettings saves
    ''' (which Mono can't compile, as it names ClickOnce's deployment).
    ''' </summary>
    <Fact>
    Public Sub ClosingAGanttSavesItsChoices()
        For Each screen In {GetType(DeliveryGanttWindow), GetType(DeliveryWeekGanttWindow)}
            Dim file = CopyOfTheShippedFile()
            Dim window = DirectCast(FormatterServices.GetUninitializedObject(screen), BaseWindow)
            window.DataContext = New GanttViewModel(file)
            Using operatable As IOperatable = window
            End Using

            Assert.Equal("3,5", DirectCast(Open(file).GetSection("DeliveryGanttSection"), DeliveryGanttSection).SelectedGroups)
        Next
    End Sub

    ''' <summary>The gantt's view model as far as its Dispose goes: it saves the choices.</summary>
    Private NotInheritable Class GanttViewModel
        Implements IDisposable

        Private ReadOnly _file As String

        Public Sub New(file As String)
            _file = file
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SaveGanttChoices(_file)
        End Sub
    End Class

    ''' <summary>Driver groups 3 and 5 and the status 手配済 (Dispatch), saved in the file as the gantt's SaveSettings saves them.</summary>
    Private Shared Sub SaveGanttChoices(file As String)
        Dim config = Open(file)
        With DirectCast(config.GetSection("DeliveryGanttSection"), DeliveryGanttSection)
            .SelectedGroups = "3,5"
            .SlipStatus = SlipStatus.Dispatch
        End With
        config.Save(ConfigurationSaveMode.Modified)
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
