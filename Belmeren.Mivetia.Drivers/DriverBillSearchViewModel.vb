' Backs a window that searches driver bills over a date range, optionally narrowed to one driver
' and one driver group, and offers detail, print and allowance commands on the results. The
' constructor loads drivers and groups once into OriginDrivers and Groups. Choosing a group
' re-filters Drivers from OriginDrivers, and the search reads BeginDate, EndDate, SelectedDriver
' and SelectedGroup to fill Bills and select its first row. The two date setters share the _errors
' table and re-run each other, and the Error they raise gates SearchCommand. IsWorking, set around
' search and print, disables every command whose CanExecute appears here.
Imports System.Collections.ObjectModel
Imports System.Threading.Tasks
Imports System.Windows.Input
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Infragistics.Windows.Reporting
Imports Infragistics.Windows.DataPresenter
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools
Imports Belmeren.Tools.Presentation

Partial Public NotInheritable Class DriverBillSearchViewModel
    Inherits BaseViewModel

#Region " Constructors "
    ''' <summary>
    ''' The default range ends today and starts one month earlier. AddMonths clamps to the month's
    ''' end, so the 31st of a month with a 30-day month before it begins on the 30th. EndDate is set
    ''' first so BeginDate can be derived from it.
    ''' </summary>
    Public Sub New()
        EndDate = Today()
        BeginDate = EndDate.AddMonths(-1)
        Bills = New ObservableCollection(Of DriverBill)()

        ' Without a SystemInfo instance, only the dates and an empty Bills are set. OriginDrivers,
        ' Drivers, Groups and the selections stay Nothing.
        If dss.Forms2.SystemInfo.HasInstance Then
            ' Drivers starts as this same list. SelectedDriver = Drivers.First() needs Create to
            ' return at least one driver.
            OriginDrivers = dss.Business.Drivers.Create(_OperatorInfo, dss.Business.DriverAciveType.All, True, False)
            Drivers = OriginDrivers
            SelectedDriver = Drivers.First()

            Groups = dss.Business.DriverGroups.Create(_OperatorInfo)
            ' The default-constructed group at index 0 is selected first. When its Enpty is true,
            ' the SelectedGroup setter leaves Drivers as the full list.
            Groups.Insert(0, New dss.Business.DriverGroup())
            SelectedGroup = Groups.First()

            UseMultiDriverBillReport = dss.Forms2.SystemInfo.UseMultiDriverBillReport
        End If
    End Sub

#End Region

#Region " Methods "
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " Properties "
    Private _BeginDate As Date
    ''' <summary>
    ''' Setting either date clears both date messages and rechecks the order. Only the date being
    ''' set gets the message, so a later valid change to the other date removes it.
    ''' RaisePropertyChanged for both dates and Error lets the view refresh the validation marks on
    ''' both fields.
    ''' </summary>
    Public Property BeginDate() As Date
        Get
            Return _BeginDate
        End Get
        Set(ByVal value As Date)
            _BeginDate = value
            _errors("BeginDate") = Nothing
            _errors("EndDate") = Nothing
            If _BeginDate > _EndDate Then
                _errors("BeginDate") = "開始日が終了日以後に設定されてます。"
            ElseIf Not String.IsNullOrEmpty(Me("EndDate")) Then
                EndDate = EndDate
            End If

            SearchCommand.RaiseCanExecuteChanged()
            RaisePropertyChanged("BeginDate")
            RaisePropertyChanged("EndDate")
            RaisePropertyChanged("Error")
        End Set
    End Property

    Private _Bills As IEnumerable(Of DriverBill)
    ''' <summary>
    ''' Typed as IEnumerable so a search can store either a full collection or a Where over it.
    ''' </summary>
    Public Property Bills() As IEnumerable(Of DriverBill)
        Get
            Return _Bills
        End Get
        Set(ByVal value As IEnumerable(Of DriverBill))
            If Equals(_Bills, value) Then Return

            _Bills = value
            RaisePropertyChanged("Bills")
        End Set
    End Property

    Private _Drivers As IEnumerable(Of dss.Business.Driver)
    Public Property Drivers() As IEnumerable(Of dss.Business.Driver)
        Get
            Return _Drivers
        End Get
        Set(ByVal value As IEnumerable(Of dss.Business.Driver))
            If Equals(_Drivers, value) Then Return

            _Drivers = value
            RaisePropertyChanged("Drivers")
        End Set
    End Property

    Private _EndDate As Date
    ''' <summary>
    ''' Mirrors BeginDate. A range whose two dates are equal is valid, because only BeginDate &gt;
    ''' EndDate records a message.
    ''' </summary>
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            _EndDate = value
            _errors("BeginDate") = Nothing
            _errors("EndDate") = Nothing
            If _BeginDate > _EndDate Then
                _errors("EndDate") = "終了日が開始日以前に設定されてます。"
            ElseIf Not String.IsNullOrEmpty(Me("EndDate")) Then
                BeginDate = BeginDate
            End If

            SearchCommand.RaiseCanExecuteChanged()
            RaisePropertyChanged("BeginDate")
            RaisePropertyChanged("EndDate")
            RaisePropertyChanged("Error")
        End Set
    End Property

    Private _Groups As ObservableCollection(Of dss.Business.DriverGroup)
    Public Property Groups() As ObservableCollection(Of dss.Business.DriverGroup)
        Get
            Return _Groups
        End Get
        Set(ByVal value As ObservableCollection(Of dss.Business.DriverGroup))
            If Equals(_Groups, value) Then Return

            _Groups = value
            RaisePropertyChanged("Groups")
        End Set
    End Property

    Private _OriginDrivers As ObservableCollection(Of dss.Business.Driver)
    Public Property OriginDrivers() As ObservableCollection(Of dss.Business.Driver)
        Get
            Return _OriginDrivers
        End Get
        Set(ByVal value As ObservableCollection(Of dss.Business.Driver))
            If Equals(_OriginDrivers, value) Then Return

            _OriginDrivers = value
            RaisePropertyChanged("OriginDrivers")
        End Set
    End Property

    Private _SelectedBill As DriverBill
    Public Property SelectedBill() As DriverBill
        Get
            Return _SelectedBill
        End Get
        Set(ByVal value As DriverBill)
            If Equals(_SelectedBill, value) Then Return

            _SelectedBill = value
            RaisePropertyChanged("SelectedBill")

            ' CanDetail depends on the selection, so the Detail button's enabled state is
            ' refreshed on each change.
            DetailCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    Private _SelectedDriver As dss.Business.Driver
    Public Property SelectedDriver() As dss.Business.Driver
        Get
            Return _SelectedDriver
        End Get
        Set(ByVal value As dss.Business.Driver)
            If Equals(_SelectedDriver, value) Then Return

            _SelectedDriver = value
            RaisePropertyChanged("SelectedDriver")
        End Set
    End Property

    Private _SelectedGroup As dss.Business.DriverGroup
    ''' <summary>
    ''' Drivers is rebuilt from OriginDrivers, never from the current Drivers, so switching groups
    ''' never compounds filters.
    ''' </summary>
    Public Property SelectedGroup() As dss.Business.DriverGroup
        Get
            Return _SelectedGroup
        End Get
        Set(ByVal value As dss.Business.DriverGroup)
            If Equals(_SelectedGroup, value) Then Return

            _SelectedGroup = value
            RaisePropertyChanged("SelectedGroup")

            If SelectedGroup Is Nothing OrElse SelectedGroup.Enpty Then
                Drivers = OriginDrivers
            Else
                ' DriverId 0 entries are kept in every group. SearchAsync treats a selected
                ' DriverId 0 as no driver filter. Where is lazy, so Drivers re-reads OriginDrivers
                ' each time it is enumerated.
                Drivers = OriginDrivers.Where(Function(d) d.DriverId = 0 OrElse d.DeliverGroup = SelectedGroup.Name)
            End If
        End Set
    End Property

    Private _UseMultiDriverBillReport As Boolean
    Public Property UseMultiDriverBillReport() As Boolean
        Get
            Return _UseMultiDriverBillReport
        End Get
        Set(ByVal value As Boolean)
            _UseMultiDriverBillReport = value
            RaisePropertyChanged("UseMultiDriverBillReport")
        End Set
    End Property
#End Region

#Region " Commands "
    Private _AllowanceCommand As ViewModelCommand
    Public ReadOnly Property AllowanceCommand() As ViewModelCommand
        Get
            If _AllowanceCommand Is Nothing Then
                _AllowanceCommand = New ViewModelCommand(AddressOf Allowance)
            End If

            Return _AllowanceCommand
        End Get
    End Property

    ''' <summary>
    ''' The Using disposes the allowance view model as soon as Messenger.Raise returns.
    ''' </summary>
    Private Sub [Allowance]()
        Using viewmodel As New DriverAllowanceViewModel With {.OperatorInfo = OperatorInfo}
            Messenger.Raise(New TransitionMessage(viewmodel, "AllowanceCommand"))
        End Using
    End Sub

    Private _BatchPrintCommand As ViewModelCommand
    Public ReadOnly Property BatchPrintCommand() As ViewModelCommand
        Get
            If _BatchPrintCommand Is Nothing Then
                _BatchPrintCommand = New ViewModelCommand(AddressOf BatchPrint, AddressOf CanBatchPrint)
            End If

            Return _BatchPrintCommand
        End Get
    End Property

    ''' <summary>
    ''' Enabled only when not working, a DataPresenter is attached, and at least one DriverBill row
    ''' passes the grid's current filter.
    ''' </summary>
    Private Function CanBatchPrint() As Boolean
        If IsWorking Then Return False
        If DataPresenter Is Nothing Then Return False
        Return DataPresenterHelper.GetFilteredInItems(Of DriverBill)(DataPresenter).Any()
    End Function


    Private _DetailCommand As ViewModelCommand
    Public ReadOnly Property DetailCommand() As ViewModelCommand
        Get
            If _DetailCommand Is Nothing Then
                _DetailCommand = New ViewModelCommand(AddressOf Detail, AddressOf CanDetail)
            End If

            Return _DetailCommand
        End Get
    End Property

    Private Function CanDetail() As Boolean
        If IsWorking Then Return False
        Return SelectedBill IsNot Nothing
    End Function

    ''' <summary>
    ''' Captures the selection and the bills passing the grid filter before the transition, then
    ''' passes them to the submit view model with a driver created from the selected bill's
    ''' DriverId.
    ''' </summary>
    Private Async Sub [Detail]()
        Dim bill As DriverBill = SelectedBill
        Dim issued As Boolean = False
        Dim items As IEnumerable(Of DriverBill) = DataPresenterHelper.GetFilteredInItems(Of DriverBill)(DataPresenter)

        Using viewmodel As New DriverBillSubmitViewModel() With {.Bill = bill, .Bills = items, .Driver = dss.Business.Driver.Create(SelectedBill.DriverId), .OperatorInfo = OperatorInfo}
            Messenger.Raise(New TransitionMessage(viewmodel, "DetailCommand"))

            ' Read the results before End Using disposes the view model. The submit window
            ' marks each bill it issues, and its IsIssued follows only the bill it shows last.
            issued = Bills.Any(Function(b) b.IsIssued)
            bill = viewmodel.Bill
        End Using

        ' Nothing is refreshed when no bill was issued, so the current list and selection stay as
        ' they were.
        If issued Then
            Await SearchAsync()
            ' The search makes new rows, so the driver's row in the new list is selected. A
            ' driver no longer listed leaves the search's first row selected.
            Dim listed As DriverBill = Bills.FirstOrDefault(Function(b) b.DriverId = bill.DriverId)
            If listed IsNot Nothing Then SelectedBill = listed
        End If
    End Sub

    Private _PrintCommand As ViewModelCommand
    Public ReadOnly Property PrintCommand() As ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then
                _PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf CanGridCommandExecute)
            End If
            Return _PrintCommand
        End Get
    End Property

    Private _SearchCommand As ViewModelCommand
    Public ReadOnly Property SearchCommand() As ViewModelCommand
        Get
            If _SearchCommand Is Nothing Then
                _SearchCommand = New ViewModelCommand(AddressOf Search, AddressOf CanSearch)
            End If
            Return _SearchCommand
        End Get
    End Property

    Private Function CanSearch() As Boolean
        If IsWorking Then Return False
        If Not String.IsNullOrEmpty([Error]) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Same as CanBatchPrint, plus a check that the grid has any records before filtered items are
    ''' read.
    ''' </summary>
    Private Function CanGridCommandExecute() As Boolean
        If IsWorking Then Return False
        If DataPresenter Is Nothing Then Return False
        If Not DataPresenter.Records.Any() Then Return False
        Return DataPresenterHelper.GetFilteredInItems(Of DriverBill)(DataPresenter).Any()
    End Function

    ''' <summary>
    ''' Refreshes the grid and detail commands. SearchCommand is refreshed by the date setters
    ''' instead.
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()

        BatchPrintCommand.RaiseCanExecuteChanged()
        DetailCommand.RaiseCanExecuteChanged()
        PrintCommand.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub SetTitle()
        If _OperatorInfo Is Nothing Then Return
        ' With a DivisionName of "A" and an OperatorName of "B", the title becomes "下払請求検索 - [A -
        ' B]".
        Title = String.Format("下払請求検索 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
    End Sub

    ''' <summary>
    ''' The report and preview are built on the UI thread through Dispatcher.Invoke, because they
    ''' wrap the DataPresenter visual. The background task only waits until the modal preview
    ''' closes, and only then are IsWorking and the cursor reset.
    ''' </summary>
    Private Async Sub Print()
        Mouse.OverrideCursor = Cursors.Wait
        IsWorking = True

        Await Task.Run(Sub()
                           System.Windows.Application.Current.Dispatcher.Invoke(Sub()
                                                                                    Dim report As New Report()
                                                                                    report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic
                                                                                    ' Thickness order is left, top, right, bottom, in
                                                                                    ' WPF device-independent units.
                                                                                    report.ReportSettings.Margin = New System.Windows.Thickness(10, 30, 24, 30)
                                                                                    report.ReportSettings.PageOrientation = PageOrientation.Portrait
                                                                                    Dim section As New EmbeddedVisualReportSection(DataPresenter)
                                                                                    report.Sections.Add(section)

                                                                                    Dim preview As New Reports.PreviewWindow(Title)
                                                                                    report.PageFooterTemplate = CType(System.Windows.Application.Current.Resources("FooterTemplate"), System.Windows.DataTemplate)
                                                                                    ' Renders the grid as it currently looks, with its
                                                                                    ' filters and column layout, into pages using the
                                                                                    ' application's FooterTemplate.
                                                                                    preview.Preview.GeneratePreview(report, False, True)
                                                                                    preview.ShowDialog()

                                                                                End Sub, System.Windows.Threading.DispatcherPriority.Send)
                       End Sub)

        IsWorking = False
        Mouse.OverrideCursor = Nothing
    End Sub

    ''' <summary>
    ''' Async Sub so it can serve as the command's action. Detail awaits SearchAsync directly so it
    ''' can reselect a row after the reload.
    ''' </summary>
    Private Async Sub Search()
        Await SearchAsync()
    End Sub

    Private Async Function SearchAsync() As Task
        IsWorking = True

        ' The dates, driver and group are read when the task runs, not when the command was
        ' invoked.
        Dim t As Task = Task.Run(Sub()
                           Dim driverId As Integer? = Nothing
                           ' A Nothing driverId asks for all drivers. For example, DriverId 0
                           ' searches everyone, while DriverId 17 searches only driver 17.
                           If SelectedDriver IsNot Nothing AndAlso SelectedDriver.DriverId <> 0 Then driverId = SelectedDriver.DriverId

                           Dim result As ObservableCollection(Of DriverBill) = DriverBills.Create(BeginDate, EndDate, driverId)
                           If result.Any Then
                               If SelectedGroup Is Nothing OrElse SelectedGroup.Enpty Then
                                   Me.Bills = result
                               Else
                                   ' Bills becomes a lazy Where over the result, not an
                                   ' ObservableCollection. It keeps the group searched for.
                                   Dim groupId = SelectedGroup.GroupId
                                   Me.Bills = result.Where(Function(d) d.GroupId = groupId)
                               End If

                               ' With a group filter, FirstOrDefault can return Nothing even
                               ' though result had rows, leaving no selection.
                               SelectedBill = Bills.FirstOrDefault()
                           Else
                               ' An empty result still replaces Bills and clears the selection, so
                               ' no rows from an earlier search remain.
                               Me.Bills = New ObservableCollection(Of DriverBill)()
                               SelectedBill = Nothing
                           End If

                       End Sub)

        ' The Finally resets IsWorking even when the query throws. The exception still surfaces
        ' from Await to the caller.
        Try
            Await t
        Finally
            IsWorking = False
        End Try
    End Function
#End Region

End Class
