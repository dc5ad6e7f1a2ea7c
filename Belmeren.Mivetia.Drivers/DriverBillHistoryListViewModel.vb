' Lists driver bill history records for a date range, driver and delivery group, and lets the user
' check, delete, update, open and print them. Search queries on a background task and replaces
' Bills. The data grid's filtered rows, read through DataPresenter, drive the check, delete,
' detail and print commands. Each command's CanExecute depends on IsWorking, the grid contents or
' the selected bill. RaiseCanExecuteChanged, the SelectedBill listener and the date setters
' refresh those commands whenever that state changes.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Windows
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.Reporting
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports MESCIUS.ActiveReports.Export.Pdf
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports System.Windows.Threading
Imports System.Windows.Input
Imports Belmeren.Mivetia.Reports

Public Class DriverBillHistoryListViewModel : Inherits BaseViewModel

    ''' <summary>
    ''' EndDate is assigned first, while _BeginDate still holds its default minimum value, so its
    ''' range check cannot fail. BeginDate is then set one month earlier. AddMonths clamps to the
    ''' last valid day, so an end on day 31 gives a begin on day 30 when the previous month has 30
    ''' days.
    ''' </summary>
    Public Sub New()
        Me.EndDate = Today
        Me.BeginDate = Me.EndDate.AddMonths(-1)

        Me.Bills = New ObservableCollection(Of DriverBillHistory)()

        ' Drivers and groups are loaded only when SystemInfo.HasInstance is true. Otherwise
        ' Drivers, OriginDrivers, Groups and their selections stay Nothing.
        If SystemInfo.HasInstance Then

            Me.OriginDrivers = Belmeren.dss.Business.Drivers.Create(_OperatorInfo, DriverAciveType.All, True, False)
            Me.Drivers = Me.OriginDrivers
            ' First throws when the driver list comes back empty, so at least one entry is
            ' expected here.
            Me.SelectedDriver = Me.Drivers.First()

            Me.Groups = DriverGroups.Create(_OperatorInfo)
            ' A blank DriverGroup is put at index 0 and selected by default. Its setter rebuilds
            ' Drivers, and a group that is Nothing or has Enpty set leaves the driver list
            ' unfiltered.
            Me.Groups.Insert(0, New DriverGroup())
            Me.SelectedGroup = Me.Groups.First()

            Me.IsClose = True
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region "List<下払請求履歴>プロパティ"
    ''' <summary>
    ''' Holds either a full ObservableCollection from the query or a lazy Where over it when a group
    ''' filter is applied. The equality check therefore compares references.
    ''' </summary>
    Private _Bills As IEnumerable(Of DriverBillHistory)
    Public Property Bills As IEnumerable(Of DriverBillHistory)
        Get
            Return Me._Bills
        End Get

        Set(value As IEnumerable(Of DriverBillHistory))
            If Object.Equals(Me._Bills, value) Then
                Return
            End If

            Me._Bills = value
            Me.RaisePropertyChanged()
        End Set
    End Property

#End Region

#Region "List<ドライバー>プロパティ"
    Private _Drivers As IEnumerable(Of Driver)

    Public Property Drivers() As IEnumerable(Of Driver)
        Get
            Return Me._Drivers
        End Get

        Set(ByVal value As IEnumerable(Of Driver))
            If Object.Equals(Me._Drivers, value) Then
                Return
            End If

            Me._Drivers = value
            Me.RaisePropertyChanged()
        End Set
    End Property

#End Region

#Region "終了日プロパティ"

    Private _EndDate As Date

    Public Property EndDate() As Date
        Get
            Return Me._EndDate
        End Get

        Set(ByVal value As Date)
            ' Both error entries are cleared before re-checking, so an error left by the BeginDate
            ' setter disappears once the range becomes valid.
            Me._EndDate = value
            Me._errors("BeginDate") = Nothing
            Me._errors("EndDate") = Nothing

            If Me._BeginDate > Me._EndDate Then
                Me._errors("EndDate") = "終了日が開始日以前に設定されてます。"

            Else

                ' When the indexer still reports an EndDate message, reassigning BeginDate runs
                ' its setter so both entries are recomputed against the new end date.
                If Not String.IsNullOrEmpty(Me("EndDate")) Then
                    Me.BeginDate = Me.BeginDate
                End If
            End If

            ' Search stays disabled while Error is non-empty, so the command is refreshed after
            ' every date change.
            Me.SearchCommand.RaiseCanExecuteChanged()
            Me.RaisePropertyChanged(NameOf(BeginDate))
            Me.RaisePropertyChanged(NameOf(EndDate))
            Me.RaisePropertyChanged(NameOf([Error]))
        End Set
    End Property

#End Region

#Region "開始日プロパティ"

    Private _BeginDate As Date

    Public Property BeginDate() As Date
        Get
            Return Me._BeginDate
        End Get

        Set(ByVal value As Date)
            ' Mirrors the EndDate setter: an inverted range puts the message on BeginDate instead,
            ' and a valid range clears both entries.
            Me._BeginDate = value
            Me._errors("BeginDate") = Nothing
            Me._errors("EndDate") = Nothing

            If Me._BeginDate > Me._EndDate Then
                Me._errors("BeginDate") = "開始日が終了日以後に設定されてます。"
            Else

                ' Reassigning EndDate reruns its setter, which raises the change notifications for
                ' both dates and Error.
                If Not String.IsNullOrEmpty(Me("EndDate")) Then
                    Me.EndDate = Me.EndDate
                End If
            End If

            Me.SearchCommand.RaiseCanExecuteChanged()
            Me.RaisePropertyChanged(NameOf(BeginDate))
            Me.RaisePropertyChanged(NameOf(EndDate))
            Me.RaisePropertyChanged(NameOf([Error]))
        End Set
    End Property

#End Region

    Private _IsClose As Boolean
    Public Property IsClose As Boolean
        Get
            Return Me._IsClose
        End Get

        Set(value As Boolean)
            If Me._IsClose = value Then
                Return
            End If

            Me._IsClose = value
            Me.RaisePropertyChanged()
        End Set
    End Property

    Private _IsIssue As Boolean
    Public Property IsIssue As Boolean
        Get
            Return Me._IsIssue
        End Get

        Set(value As Boolean)
            If Me._IsIssue = value Then
                Return
            End If

            Me._IsIssue = value
            Me.RaisePropertyChanged()
        End Set
    End Property

#Region "List<ドライバー>プロパティ"
    Private _OriginDrivers As ObservableCollection(Of Driver)

    ''' <summary>
    ''' The unfiltered driver list loaded at construction. Drivers is either this same collection or
    ''' a Where query over it chosen by SelectedGroup.
    ''' </summary>
    Public Property OriginDrivers() As ObservableCollection(Of Driver)
        Get
            Return Me._OriginDrivers
        End Get

        Set(ByVal value As ObservableCollection(Of Driver))
            If Object.Equals(Me._OriginDrivers, value) Then
                Return
            End If

            Me._OriginDrivers = value
            Me.RaisePropertyChanged()
        End Set
    End Property

#End Region

#Region "選択下払請求プロパティ"

    Private _SelectedBill As DriverBillHistory

    ''' <summary>
    ''' Weak PropertyChanged listener attached to the current SelectedBill. It is kept so it can be
    ''' removed from CompositeDisposable and disposed when the selection changes, leaving at most
    ''' one listener active.
    ''' </summary>
    Private _SelectedBillListener As IDisposable

    Public Property SelectedBill() As DriverBillHistory
        Get
            Return Me._SelectedBill
        End Get

        Set(ByVal value As DriverBillHistory)
            If Object.Equals(Me._SelectedBill, value) Then
                Return
            End If

            If Me._SelectedBillListener IsNot Nothing Then
                MyBase.CompositeDisposable.Remove(Me._SelectedBillListener)
                Me._SelectedBillListener.Dispose()
                Me._SelectedBillListener = Nothing
            End If

            Me._SelectedBill = value
            Me.RaisePropertyChanged()

            If Me._SelectedBill IsNot Nothing Then

                ' Edits to the selected bill, such as toggling IsChecked or changing payment
                ' fields, can change whether check-all, uncheck-all, delete and update are
                ' allowed, so those commands are re-queried on any property change.
                Dim wl = New Livet.EventListeners.WeakEvents. _
                    PropertyChangedWeakEventListener(Me._SelectedBill) From {
                        Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                            Me.AllCheckCommand.RaiseCanExecuteChanged()
                            Me.AllUncheckCommand.RaiseCanExecuteChanged()
                            Me.DeleteCommand.RaiseCanExecuteChanged()
                            Me.UpdateCommand.RaiseCanExecuteChanged()
                        End Sub
                    }

                MyBase.CompositeDisposable.Add(wl)
                Me._SelectedBillListener = wl
            End If

            ' Detail only needs a non-null selection, so it is refreshed even when the new value
            ' is Nothing.
            Me.DetailCommand.RaiseCanExecuteChanged()
        End Set
    End Property

#End Region

#Region "選択ドライバープロパティ"

    Private _SelectedDriver As Driver

    Public Property SelectedDriver() As Driver
        Get
            Return Me._SelectedDriver
        End Get

        Set(ByVal value As Driver)
            If Object.Equals(Me._SelectedDriver, value) Then
                Return
            End If

            Me._SelectedDriver = value
            Me.RaisePropertyChanged()
        End Set
    End Property

#End Region

    Private _Groups As ObservableCollection(Of DriverGroup)
    ''' <summary>
    ''' 配送グループのコレクションを取得または設定します。
    ''' </summary>
    Public Property Groups As ObservableCollection(Of DriverGroup)
        Get
            Return Me._Groups
        End Get
        Set(value As ObservableCollection(Of DriverGroup))
            If Object.Equals(Me._Groups, value) Then
                Return
            End If
            Me._Groups = value
            Me.RaisePropertyChanged()
        End Set
    End Property

    Private _SelectedGroup As DriverGroup
    ''' <summary>
    ''' 選択中の配送グループを取得または設定します。
    ''' </summary>
    Public Property SelectedGroup As DriverGroup
        Get
            Return Me._SelectedGroup
        End Get
        Set(value As DriverGroup)
            If Object.Equals(Me._SelectedGroup, value) Then
                Return
            End If
            Me._SelectedGroup = value
            Me.RaisePropertyChanged()

            If Me.SelectedGroup Is Nothing OrElse Me.SelectedGroup.Enpty Then
                Me.Drivers = Me.OriginDrivers
            Else
                ' Drivers becomes a lazy query over OriginDrivers, re-evaluated on each
                ' enumeration. Entries with DriverId 0 are always kept, and Search treats that id
                ' as no driver filter.
                Me.Drivers = Me.OriginDrivers.Where(Function(d) d.DriverId = 0 OrElse d.DeliverGroup = Me.SelectedGroup.Name)
            End If

        End Set
    End Property

#Region "全てにチェックコマンド"

    Private _AllCheckCommand As ViewModelCommand

    Public ReadOnly Property AllCheckCommand() As ViewModelCommand
        Get

            If Me._AllCheckCommand Is Nothing Then
                Me._AllCheckCommand = New ViewModelCommand(AddressOf AllCheck, AddressOf CanAllCheck)
            End If

            Return Me._AllCheckCommand
        End Get
    End Property

    ''' <summary>
    ''' For example, with three filtered rows of which two are checked, this returns True and
    ''' CanAllUncheck also returns True. With all three checked, only CanAllUncheck is True.
    ''' </summary>
    Private Function CanAllCheck() As Boolean

        If Me.IsWorking Then
            Return False
        End If

        If Me.DataPresenter Is Nothing Then
            Return False
        End If

        If Not Me.DataPresenter.Records.Any Then
            Return False
        End If

        ' Only the rows that GetFilteredInItems returns are considered, so rows hidden by the grid
        ' filter neither enable nor receive the check.
        Return Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory).Any(Function(row) Not row.IsChecked)
    End Function

    Private Sub AllCheck()
        Try

            Mouse.OverrideCursor = Cursors.Wait
            Me.IsWorking = True

            Dim rows = Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory)()

            For Each row In rows
                row.IsChecked = True
            Next

            ' The empty Background-priority invoke lets the dispatcher process pending
            ' higher-priority work, such as binding and rendering updates from the loop, before
            ' the cursor is restored. It is skipped when UIDispatcher is Nothing.
            DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                  End Sub, DispatcherPriority.Background)

        Finally
            Me.IsWorking = False
            Mouse.OverrideCursor = Nothing
            ' Resetting IsWorking in Finally and then refreshing every command re-enables them
            ' even if setting a row throws.
            Me.RaiseCanExecuteChanged()
        End Try
    End Sub

#End Region

#Region "全てにチェックを外すコマンド"

    Private _AllUncheckCommand As ViewModelCommand

    Public ReadOnly Property AllUncheckCommand() As ViewModelCommand
        Get

            If Me._AllUncheckCommand Is Nothing Then
                Me._AllUncheckCommand = New ViewModelCommand(AddressOf AllUncheck, AddressOf CanAllUncheck)
            End If

            Return Me._AllUncheckCommand
        End Get
    End Property

    Private Function CanAllUncheck() As Boolean

        If Me.IsWorking Then
            Return False
        End If

        If Me.DataPresenter Is Nothing Then
            Return False
        End If

        If Not Me.DataPresenter.Records.Any Then
            Return False
        End If

        ' Enabled as soon as any filtered row is checked.
        Return Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory).Any(Function(row) row.IsChecked)
    End Function

    ''' <summary>
    ''' Same flow as AllCheck but clears IsChecked on the filtered rows only. Checked rows hidden by
    ''' the grid filter keep their state.
    ''' </summary>
    Private Sub AllUncheck()

        Try
            Mouse.OverrideCursor = Cursors.Wait
            Me.IsWorking = True

            Dim rows = Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory)()

            For Each row In rows
                row.IsChecked = False
            Next

            DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                  End Sub, DispatcherPriority.Background)

        Finally
            Me.IsWorking = False
            Mouse.OverrideCursor = Nothing
            Me.RaiseCanExecuteChanged()
        End Try

    End Sub

#End Region

#Region "精算ボタンコマンド"

    Private _AllowanceCommand As ViewModelCommand

    Public ReadOnly Property AllowanceCommand() As ViewModelCommand
        Get

            If Me._AllowanceCommand Is Nothing Then
                Me._AllowanceCommand = New ViewModelCommand(AddressOf Allowance)
            End If

            Return Me._AllowanceCommand
        End Get
    End Property

    Private Sub Allowance()
        ' The settlement view model is disposed by Using as soon as Raise returns.
        Using vm As DriverAllowanceViewModel = New DriverAllowanceViewModel() With
        {
            .OperatorInfo = Me.OperatorInfo
        }

            Me.Messenger.Raise(New TransitionMessage(vm, NameOf(AllowanceCommand)))

        End Using
    End Sub

#End Region

#Region "削除ボタンコマンド"

    Private _DeleteCommand As ViewModelCommand

    Public ReadOnly Property DeleteCommand() As ViewModelCommand
        Get

            If Me._DeleteCommand Is Nothing Then
                Me._DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If

            Return Me._DeleteCommand
        End Get
    End Property

    Private Function CanDelete() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        If Me.DataPresenter Is Nothing Then
            Return False
        End If

        If Not Me.DataPresenter.Records.Any Then
            Return False
        End If

        Return Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory)().Any(Function(bill) bill.IsChecked)
    End Function

    Private Sub Delete()
        ' The default result is No, so dismissing the dialog deletes nothing.
        If MessageBox.Show( _
                                    "チェックされた下払請求を削除します。よろしいですか?", _
                                    "下払請求履歴一覧", _
                                    MessageBoxButton.YesNo, _
                                    MessageBoxImage.Exclamation, _
                                    MessageBoxResult.No) = MessageBoxResult.Yes Then

            ' Only checked rows among the filtered items are deleted. A checked row hidden by the
            ' current grid filter is left alone.
            Dim checkedBills = Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory)().Where(Function(bill) bill.IsChecked)

            ' The count returned by DriverBillHistories.Delete is shown in the confirmation
            ' message. Search then reloads Bills from the current criteria.
            Dim count = DriverBillHistories.Delete(checkedBills, Me.OperatorInfo)

            MessageBox.Show($"{count} 件の下払請求履歴を削除しました。", "下払請求履歴一覧")

            Me.Search()
        End If

    End Sub

#End Region

#Region "詳細コマンド"

    Private _DetailCommand As ViewModelCommand

    Public ReadOnly Property DetailCommand() As ViewModelCommand
        Get

            If Me._DetailCommand Is Nothing Then
                Me._DetailCommand = New ViewModelCommand(AddressOf Detail, AddressOf CanDetail)
            End If

            Return Me._DetailCommand
        End Get
    End Property

    Private Function CanDetail() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        Return (Me.SelectedBill IsNot Nothing)
    End Function

    Private Sub Detail()
        ' The filtered rows are passed along with the selection so the detail view works over the
        ' same set the grid shows. The driver is reloaded by the selected bill's DriverId.
        Dim filteredBills = Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory)()

        Using vm As DriverBillHistoryViewModel = New DriverBillHistoryViewModel() With
        {
            .Bill = Me.SelectedBill,
            .Bills = filteredBills,
            .Driver = Driver.Create(Me.SelectedBill.DriverId),
            .OperatorInfo = Me.OperatorInfo
        }

            Me.Messenger.Raise(New TransitionMessage(vm, NameOf(DetailCommand)))

        End Using

    End Sub


#End Region

#Region "印刷コマンド"

    Private _PrintCommand As ViewModelCommand

    Public ReadOnly Property PrintCommand() As ViewModelCommand
        Get

            If Me._PrintCommand Is Nothing Then
                ' Print shares CanGridCommandExecute, so it needs at least one filtered row.
                Me._PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf Me.CanGridCommandExecute)
            End If

            Return Me._PrintCommand
        End Get
    End Property

#End Region

#Region "検索コマンド"

    Private _SearchCommand As ViewModelCommand

    Public ReadOnly Property SearchCommand() As ViewModelCommand
        Get

            If Me._SearchCommand Is Nothing Then
                Me._SearchCommand = New ViewModelCommand(AddressOf Me.Search, AddressOf Me.CanSearch)
            End If

            Return Me._SearchCommand
        End Get
    End Property

    Private Function CanSearch() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        ' Error is non-empty whenever the date setters have recorded a range message, so an
        ' inverted range blocks searching.
        If Not String.IsNullOrEmpty(Me.Error) Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "更新コマンド"

    Private _UpdateCommand As ViewModelCommand

    Public ReadOnly Property UpdateCommand() As ViewModelCommand
        Get

            If Me._UpdateCommand Is Nothing Then
                Me._UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If

            Return Me._UpdateCommand
        End Get
    End Property

    ''' <summary>
    ''' Unlike the grid commands, this looks at every bill in Bills, filtered or not, and ignores
    ''' IsWorking. A single bill with a modified payment date or paid flag enables it.
    ''' </summary>
    Private Function CanUpdate() As Boolean

        If Me.Bills Is Nothing Then
            Return False
        End If

        Return Me.Bills.Any(Function(bill) bill.IsModifiedPaymentDate OrElse bill.IsModifiedPaid)
    End Function

    Private Sub Update()
        If MessageBox.Show( _
                            "変更された下払請求を更新します。よろしいですか?", _
                            "下払請求履歴一覧", _
                            MessageBoxButton.YesNo, _
                            MessageBoxImage.Exclamation, _
                            MessageBoxResult.No) = MessageBoxResult.Yes Then

            ' The whole Bills sequence is passed to DriverBillHistories.Update, and Search
            ' afterwards replaces the edited rows with fresh data.
            DriverBillHistories.Update(Me.Bills, Me.OperatorInfo)

            Me.Search()
        End If

    End Sub

#End Region

    Private Function CanGridCommandExecute() As Boolean

        If Me.IsWorking Then
            Return False
        End If

        If Me.DataPresenter Is Nothing Then
            Return False
        End If

        If Not Me.DataPresenter.Records.Any Then
            Return False
        End If

        ' Records.Any alone is not enough: when the grid has records but its filter hides them
        ' all, this returns False.
        Return Me.DataPresenter.GetFilteredInItems(Of DriverBillHistory).Any
    End Function

    ''' <summary>
    ''' Central refresh for the grid-dependent commands. It is called after check/uncheck work so
    ''' buttons reflect the new IsWorking and IsChecked state.
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()
        Me.AllCheckCommand.RaiseCanExecuteChanged()
        Me.AllUncheckCommand.RaiseCanExecuteChanged()
        Me.DeleteCommand.RaiseCanExecuteChanged()
        Me.DetailCommand.RaiseCanExecuteChanged()
        Me.PrintCommand.RaiseCanExecuteChanged()
        Me.UpdateCommand.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub SetTitle()
        ' Without operator info the title is left as it was.
        If MyBase._OperatorInfo Is Nothing Then
            Return
        End If

        MyBase.Title = $"下払請求履歴 - [{MyBase._OperatorInfo.DivisionName} - {MyBase._OperatorInfo.OperatorName}]"
    End Sub

#Region "検索処理"
    ''' <summary>
    ''' Async Sub: the query runs inside Task.Run, and IsWorking is cleared in Finally whether it
    ''' completes or throws.
    ''' </summary>
    Private Async Sub Search()
        Me.IsWorking = True

        Dim f As Action =
            Sub()
                ' driverId stays Nothing, meaning all drivers, when no driver is selected or the
                ' selected entry has DriverId 0.
                Dim driverId? As Integer = Nothing
                If Me.SelectedDriver IsNot Nothing AndAlso Me.SelectedDriver.DriverId <> 0 Then
                    driverId = Me.SelectedDriver.DriverId
                End If

                ' Dates, driver and IsIssue are read when the task runs, not when the command is
                ' invoked.
                Dim result As ObservableCollection(Of DriverBillHistory) = DriverBillHistories.Create(Me.BeginDate, Me.EndDate, driverId, Me.IsIssue)

                If result.Any Then
                    If Me.SelectedGroup Is Nothing OrElse Me.SelectedGroup.Enpty Then
                        Me.Bills = result
                    Else
                        Dim groupId = Me.SelectedGroup.GroupId
                        ' The group filter is applied in memory by GroupId after the query, so
                        ' Bills becomes a lazy Where over the result. For example, 10 results of
                        ' which 4 carry the selected GroupId leave 4 rows, and the first of those
                        ' becomes SelectedBill.
                        Me.Bills = result.Where(Function(d) d.GroupId = groupId)
                    End If

                    Me.SelectedBill = Me.Bills.FirstOrDefault
                Else
                    ' An empty result still gets a fresh collection rather than Nothing, so
                    ' CanUpdate and bindings see an empty list.
                    Me.Bills = New ObservableCollection(Of DriverBillHistory)()
                    Me.SelectedBill = Nothing
                End If
            End Sub

        Dim t As Task = Task.Run(f)

        Try
            Await t
        Finally
            Me.IsWorking = False
        End Try

    End Sub

#End Region

#Region "印刷処理"
    ''' <summary>
    ''' 印刷します。
    ''' </summary>
    Private Async Sub Print()

        Mouse.OverrideCursor = Cursors.Wait
        Me.IsWorking = True
        ' The report is built inside a synchronous Send-priority Invoke on the application
        ' dispatcher, because it wraps DataPresenter, a UI element. The awaited task therefore
        ' completes only after the preview window is closed.
        Await Task.Run(Sub()

                           Application.Current.Dispatcher().Invoke(
                                                           Sub()

                                                               Dim rp As Report = New Report()

                                                               rp.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic
                                                               ' Thickness arguments are left, top, right and
                                                               ' bottom margins.
                                                               rp.ReportSettings.Margin = New Thickness(10, 30, 24, 30)
                                                               rp.ReportSettings.PageOrientation = PageOrientation.Portrait

                                                               ' The section embeds the live grid, so the printout
                                                               ' follows its current filtering and layout.
                                                               Dim s As EmbeddedVisualReportSection = New EmbeddedVisualReportSection(Me.DataPresenter)
                                                               rp.Sections.Add(s)

                                                               Dim w As New Reports.PreviewWindow(MyBase.Title)

                                                               rp.PageFooterTemplate = CType(Application.Current.Resources("FooterTemplate"), DataTemplate)

                                                               w.Preview.GeneratePreview(rp, False, True)
                                                               ' ShowDialog blocks until the preview closes,
                                                               ' keeping IsWorking true and the wait cursor set for
                                                               ' that whole time.
                                                               w.ShowDialog()

                                                           End Sub, DispatcherPriority.Send)
                       End Sub)

        ' These resets are outside any Finally, so they run only when the preview completes
        ' without an exception.
        Me.IsWorking = False
        Mouse.OverrideCursor = Nothing
    End Sub

#End Region

End Class
