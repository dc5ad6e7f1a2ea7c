' Screen logic for listing one driver's sales over a date range and printing them. Setting
' OperatorInfo loads the drivers and calls Clear, which sets a one-month range ending today and
' empties the list. The date setters cross-check each other and record errors, and Search is
' enabled only while there are no errors and a driver is chosen. Search loads SalesList and
' records the driver and dates it used. Print passes that list, with a header entry from
' GetSalesInfo, to a modal report window.
Imports Livet
Imports Livet.Commands
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.Controls
Imports Belmeren.Tools

Imports Belmeren.dss.Tables
Imports Belmeren.dss.Business
Imports Belmeren.dss.ExceptionManagement
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class DriverSalesViewModel

    Inherits BaseViewModel

    Public Sub New()

    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)

        MyBase.Dispose(disposing)

        If disposing Then

            If SalesList IsNot Nothing Then
                SalesList.Clear()
                SalesList = Nothing
            End If
        End If

    End Sub

#Region "プロパティ"

    Private _BeginDate As DateTime
    Public Property BeginDate() As DateTime
        Get
            Return _BeginDate
        End Get
        Set(ByVal value As DateTime)

            ' The error is reset on every assignment, even an unchanged one, so any stale message
            ' is dropped before the range is checked again.
            _errors("BeginDate") = Nothing

            If _BeginDate <> value Then
                _BeginDate = value

                If _BeginDate > _EndDate Then
                    _errors("BeginDate") = "終了期日よりも後の日付です。修正してください。"
                Else
                    ' Self-assignment clears a leftover EndDate error now that the range is valid:
                    ' the EndDate setter resets its error, skips its changed branch because the
                    ' value is equal, and only raises PropertyChanged, so the two setters never
                    ' recurse.
                    Me.EndDate = Me.EndDate
                End If

                ' CanSearch depends on the errors, so the command must re-query it.
                SearchCommand.RaiseCanExecuteChanged()
            End If

            RaisePropertyChanged("BeginDate")
        End Set
    End Property


    Private _Driver As dss.Business.Driver
    Public Property Driver() As dss.Business.Driver
        Get
            Return _Driver
        End Get
        Set(ByVal value As dss.Business.Driver)
            _Driver = value
            RaisePropertyChanged("Driver")

            SearchCommand.RaiseCanExecuteChanged()
        End Set
    End Property


    Private _Drivers As Collections.ObjectModel.ObservableCollection(Of dss.Business.Driver)
    Public Property Drivers() As Collections.ObjectModel.ObservableCollection(Of dss.Business.Driver)
        Get
            Return _Drivers
        End Get
        Private Set(ByVal value As Collections.ObjectModel.ObservableCollection(Of dss.Business.Driver))
            _Drivers = value
            RaisePropertyChanged("Drivers")
        End Set
    End Property

    Private _EndDate As DateTime
    Public Property EndDate() As DateTime
        Get
            Return _EndDate
        End Get
        Set(ByVal value As DateTime)

            _errors("EndDate") = Nothing

            If _EndDate <> value Then
                _EndDate = value

                ' Example: with begin on the 10th and end moved to the 5th, the error goes under
                ' EndDate and Search stays disabled.
                If _BeginDate > _EndDate Then
                    _errors("EndDate") = "開始期日よりも前の日付です。修正してください。"
                Else
                    ' This mirrors BeginDate: once the end date puts the range back in order,
                    ' self-assignment clears any BeginDate error.
                    BeginDate = BeginDate
                End If

                SearchCommand.RaiseCanExecuteChanged()
            End If

            RaisePropertyChanged("EndDate")
        End Set
    End Property

    Private _IsPrintable As Boolean
    Public Property IsPrintable() As Boolean
        Get
            Return _IsPrintable
        End Get
        Set(ByVal value As Boolean)
            If _IsPrintable <> value Then
                _IsPrintable = value
                RaisePropertyChanged("IsPrintable")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order matters here. The field is set before SetTitle reads it and before Drivers is built
    ''' from it. Printing is then switched off, and Clear resets the range, the driver and the list
    ''' for the new operator.
    ''' </summary>
    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)

            _OperatorInfo = value
            RaisePropertyChanged("OperatorInfo")

            SetTitle()

            'ドライバーのセットアップ
            Me.Drivers = dss.Business.Drivers.Create(OperatorInfo, dss.Business.DriverAciveType.Active, False, False)

            Me.IsPrintable = False

            Me.Clear()

        End Set
    End Property


    ''' <summary>
    ''' Starts as an empty collection so Clear can empty it before any search has run. Search
    ''' replaces the instance, and Print shares that same instance with the report.
    ''' </summary>
    Private _SalesList As Collections.ObjectModel.ObservableCollection(Of DriverSales) = New Collections.ObjectModel.ObservableCollection(Of DriverSales)
    Public Property SalesList() As Collections.ObjectModel.ObservableCollection(Of DriverSales)
        Get
            Return _SalesList
        End Get
        Private Set(ByVal value As Collections.ObjectModel.ObservableCollection(Of DriverSales))
            _SalesList = value
            RaisePropertyChanged("SalesList")

            PrintCommand.RaiseCanExecuteChanged()
        End Set
    End Property
#End Region

#Region "コマンド"

    Private _ClearCommand As ViewModelCommand
    Public ReadOnly Property ClearCommand() As ViewModelCommand
        Get
            If _ClearCommand Is Nothing Then
                _ClearCommand = New ViewModelCommand(AddressOf Clear)
            End If
            Return _ClearCommand
        End Get
    End Property


    Private _PrintCommand As ViewModelCommand
    Public ReadOnly Property PrintCommand() As ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then
                _PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf CanPrint)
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

#End Region

#Region "コマンド処理"

    ''' <summary>
    ''' Sets a one-month range ending today, with the time of day dropped. Example: on the 31st
    ''' after a 30-day month, AddMonths clamps, so BeginDate becomes the 30th. On a new instance
    ''' EndDate is still DateTime.MinValue, so BeginDate briefly holds an error until setting
    ''' EndDate re-assigns it.
    ''' </summary>
    Private Sub Clear()

        Dim dtNow As Date

        dtNow = Now
        dtNow = dtNow.AddMonths(-1)
        Me.BeginDate = dtNow.Date

        dtNow = Now
        Me.EndDate = dtNow.Date

        Me.Driver = Nothing

        ' Emptying in place bypasses the private setter, so Print's can-execute is refreshed by
        ' hand.
        Me.SalesList.Clear()
        PrintCommand.RaiseCanExecuteChanged()

    End Sub

    Private Function CanPrint() As Boolean
        Return _SalesList IsNot Nothing AndAlso _SalesList.Any
    End Function

    Private Sub Print()

        ' The report gets the same collection object, not a copy. ShowDialog blocks until the
        ' report window closes.
        Dim vm As New DriverSalesReportWindowViewModel
        vm.SalesList = Me.SalesList
        vm.SalesInfo = GetSalesInfo()
        Dim win As New DriverSalesReportWindow With {.DataContext = vm}
        win.ShowDialog()

    End Sub

    Private Function CanSearch() As Boolean

        Return Me.Error = "" AndAlso Driver IsNot Nothing

    End Function

    ' Driver and dates used by the last search; the report header shows these.
    Private _SearchedDriver As dss.Business.Driver
    Private _SearchedBeginDate As DateTime
    Private _SearchedEndDate As DateTime

    Private Sub Search()
        ' Driver is not Nothing when this runs through SearchCommand, because CanSearch requires
        ' it. The driver and dates are recorded so the report header matches the rows even if the
        ' form changes before printing.
        Dim list = DriverSalesWindowModel.GetCollection(Driver.DriverId, BeginDate, EndDate)
        _SearchedDriver = Driver
        _SearchedBeginDate = BeginDate
        _SearchedEndDate = EndDate
        Me.SalesList = list
    End Sub

#End Region

#Region "内部メソッド"

    ''' <summary>
    ''' This reads the driver and dates of the last search, or the current Driver and dates if no
    ''' search has run, in which case a driver must be selected. The report always gets
    ''' exactly one header entry.
    ''' </summary>
    Friend Function GetSalesInfo() As IEnumerable(Of DriverSalesInfo)

        Dim infos = New List(Of DriverSalesInfo)

        Dim drv = _SearchedDriver
        Dim bDate = _SearchedBeginDate
        Dim eDate = _SearchedEndDate
        If drv Is Nothing Then
            drv = Driver
            bDate = Me.BeginDate
            eDate = Me.EndDate
        End If

        infos.Add(New DriverSalesInfo() _
            With {.DriverCode = drv.DriverCode, _
                  .DriverName = drv.Name, _
                  .BeginDate = bDate, _
                  .EndDate = eDate})


        Return infos

    End Function

#End Region

#Region "プライベートメソッド"

    Protected Overrides Sub SetTitle()

        ' Example: with an operator set, the title gets " - [division name - operator name]"
        ' appended.
        Title = "ドライバー売上一覧"

        If _OperatorInfo IsNot Nothing Then
            Title += String.Format(" - [{0} - {1}]" _
                            , _OperatorInfo.DivisionName _
                            , _OperatorInfo.OperatorName)
        End If

    End Sub

#End Region


End Class
