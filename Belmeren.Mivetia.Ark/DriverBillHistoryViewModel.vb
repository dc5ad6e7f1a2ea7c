' Shows a driver's daily bills over a date range and lets the user check, delete, export, print or
' open them. Search loads bills for Driver between BeginDate and EndDate on a worker task, then
' replaces Bills and selects the first row as Bill. The check, delete, export and print commands
' work on that list, while Detail and Monthly build other view models for the selected Bill and
' send them through Messenger transitions. IsWorking is shared state: every CanXxx returns False
' while it is set, and RaiseCanExecuteChanged re-queries all commands. BeginDate and EndDate
' validate each other through _errors, which in turn gates SearchCommand.
Imports System.Windows
Imports System.Windows.Input
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities

Public NotInheritable Class DriverBillHistoryViewModel
    Inherits Windows.BaseViewModel

    Public Sub New()
        ' Bills starts as an empty collection, so BillCount, the Can checks and the Clear call at
        ' the start of Search all have a list before the first search.
        Me.Bills = New ObjectModel.ObservableCollection(Of DriverDailyBill)

        ' The default range is applied without going through the setters, so no validation or
        ' error entries are produced at construction.
        Me.SetDefaultDate()
    End Sub

#Region "プロパティ"

    Public Property BeginDate() As Date
        Get
            Return Me._BeginDate
        End Get
        Set(value As Date)
            ' The time of day is dropped, so comparisons and the query use whole days; a value at
            ' 14:30 is stored as midnight of the same day.
            Me._BeginDate = value.Date

            ' Both keys are cleared because either end can resolve the conflict; moving BeginDate
            ' earlier must also drop a message that was stored under EndDate.
            Me._errors("BeginDate") = Nothing
            Me._errors("EndDate") = Nothing

            ' Equal dates are allowed; only a begin strictly after the end is an error, and it is
            ' reported on the property being edited.
            If Me._BeginDate > Me._EndDate Then
                Me._errors("BeginDate") = "開始日が終了日以後に設定されてます。"
            Else
                ' When the range is valid and the EndDate entry reads empty, nothing more happens;
                ' otherwise EndDate is assigned to itself so that its setter runs the same check
                ' again.
                If String.IsNullOrEmpty(Me("EndDate")) Then
                    '状態が正常な場合は、プロパティ変更通知
                Else
                    Me.EndDate = Me.EndDate
                End If
            End If
            ' CanSearch depends on Error, so the command is re-queried after each change in
            ' validation state.
            Me.SearchCommand.RaiseCanExecuteChanged()

            ' Both names are announced because this setter may have cleared the message on either
            ' property, and the view must re-read both.
            Me.RaisePropertyChanged("BeginDate")
            Me.RaisePropertyChanged("EndDate")
        End Set
    End Property
    Private _BeginDate As Date

    Public Property Bill() As DriverDailyBill
        Get
            Return Me._Bill
        End Get
        Set(value As DriverDailyBill)
            ' Change notification is raised only when the value differs by Equals, which spares
            ' bindings redundant updates.
            If Not Equals(Me._Bill, value) Then
                Me._Bill = value
                Me.RaisePropertyChanged("Bill")
            End If
        End Set
    End Property
    Private _Bill As DriverDailyBill

    Public Property Bills() As ObjectModel.ObservableCollection(Of DriverDailyBill)
        Get
            Return Me._Bills
        End Get
        Set(value As ObjectModel.ObservableCollection(Of DriverDailyBill))
            If Not Equals(Me._Bills, value) Then
                Me._Bills = value
                Me.RaisePropertyChanged("Bills")
                ' A new list changes what the check, delete, export and print commands may do, so
                ' all commands are re-queried.
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Private _Bills As ObjectModel.ObservableCollection(Of DriverDailyBill)

    Public ReadOnly Property BillCount() As Integer
        Get
            ' BillCount yields 0 when Bills is Nothing, so callers such as CanDelete can use it
            ' without their own null check.
            Dim ret As Integer = 0
            If Me.Bills IsNot Nothing Then
                ret = Me.Bills.Select(Function(o) o).Count
            End If
            Return ret
        End Get
    End Property

    Public Property Driver() As dss.Business.Driver
        Get
            Return Me._Driver
        End Get
        Set(value As dss.Business.Driver)
            If Not Equals(Me._Driver, value) Then
                Me._Driver = value
                Me.RaisePropertyChanged("Driver")
            End If
        End Set
    End Property
    Private _Driver As dss.Business.Driver

    Public Property Drivers() As ObjectModel.ObservableCollection(Of dss.Business.Driver)
        Get
            Return Me._Drivers
        End Get
        Set(value As ObjectModel.ObservableCollection(Of dss.Business.Driver))
            If Not Equals(Me._Drivers, value) Then
                Me._Drivers = value
                Me.RaisePropertyChanged("Drivers")
            End If
        End Set
    End Property
    Private _Drivers As ObjectModel.ObservableCollection(Of dss.Business.Driver)

    Public Property EndDate() As Date
        Get
            Return Me._EndDate
        End Get
        Set(value As Date)
            ' The time is truncated here in the same way as in BeginDate, so both ends compare as
            ' whole days.
            Me._EndDate = value.Date

            Me._errors("BeginDate") = Nothing
            Me._errors("EndDate") = Nothing

            If Me._BeginDate > Me._EndDate Then
                ' The message goes under EndDate because that is the side being edited, while
                ' BeginDate's entry stays cleared.
                Me._errors("EndDate") = "終了日が開始日以前に設定されてます。"
            Else
                ' This mirrors BeginDate: when the EndDate entry is not empty after the check,
                ' BeginDate is assigned to itself so that its setter revalidates.
                If String.IsNullOrEmpty(Me("EndDate")) Then
                    '状態が正常な場合は、プロパティ変更通知
                Else
                    Me.BeginDate = Me.BeginDate
                End If
            End If
            Me.SearchCommand.RaiseCanExecuteChanged()

            Me.RaisePropertyChanged("BeginDate")
            Me.RaisePropertyChanged("EndDate")
        End Set
    End Property
    Private _EndDate As Date

#End Region

#Region "コマンド"

#Region "全てチェック - AllCheckCommand"

    ''' <summary>
    ''' 全てチェックコマンドを取得します。
    ''' </summary>
    Public ReadOnly Property AllCheckCommand As Livet.Commands.ViewModelCommand
        Get
            If _AllCheckCommand Is Nothing Then
                ' The command is created on first access and cached, so bindings and
                ' RaiseCanExecuteChanged all use the same instance.
                _AllCheckCommand = New Livet.Commands.ViewModelCommand(AddressOf AllCheck, AddressOf CanAllCheck)
            End If
            Return _AllCheckCommand
        End Get
    End Property
    Private _AllCheckCommand As Livet.Commands.ViewModelCommand

    Private Function CanAllCheck() As Boolean
        If IsWorking Then
            Return False
        Else
            If Me.Bills Is Nothing Then
                Return False
            End If

            ' Enabled only while some bill is unchecked; with 5 bills and 3 checked, 3 <> 5
            ' enables it, while an empty list gives 0 <> 0 and disables it.
            Return Me.Bills.AsParallel.Count(Function(c) c.IsChecked) <> Me.Bills.Count
        End If
    End Function

    Private Sub AllCheck()
        Try
            Mouse.OverrideCursor = Cursors.Wait
            Me.IsWorking = True

            ' Only rows that pass the grid's current filter are checked, whereas the enable test
            ' counts the whole Bills list.
            Dim filteredBills = DataPresenterHelper.GetFilteredInItems(Of DriverDailyBill)(Me.DataPresenter)
            For Each r In filteredBills
                r.IsChecked = True
            Next

            ' Invoking an empty delegate at Background priority lets the dispatcher finish pending
            ' higher-priority work, such as rendering the new check marks, before the wait cursor
            ' is removed.
            Livet.DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                        End Sub, System.Windows.Threading.DispatcherPriority.Background)
        Finally
            ' The Finally block restores IsWorking and the cursor even if reading the filtered
            ' rows throws.
            Me.IsWorking = False
            Mouse.OverrideCursor = Nothing
        End Try

        ' The re-query comes after IsWorking is cleared, because every CanXxx returns False while
        ' it is set.
        RaiseCanExecuteChanged()
    End Sub

#End Region

#Region "全てチェック解除 - AllUncheckCommand"

    ''' <summary>
    ''' 全てチェック解除コマンドを取得します。
    ''' </summary>
    Public ReadOnly Property AllUncheckCommand As Livet.Commands.ViewModelCommand
        Get
            If _AllUncheckCommand Is Nothing Then
                _AllUncheckCommand = New Livet.Commands.ViewModelCommand(AddressOf AllUncheck, AddressOf CanAllUncheck)
            End If
            Return _AllUncheckCommand
        End Get
    End Property
    Private _AllUncheckCommand As Livet.Commands.ViewModelCommand

    Private Function CanAllUncheck() As Boolean
        If IsWorking Then
            Return False
        Else
            If Me.Bills Is Nothing Then
                Return False
            End If

            ' Enabled only while some bill is checked; with 2 of 5 checked, 3 unchecked <> 5
            ' enables it, while an empty list disables it.
            Return Me.Bills.AsParallel.Count(Function(c) Not c.IsChecked) <> Me.Bills.Count
        End If
    End Function

    Private Sub AllUncheck()
        Try
            Mouse.OverrideCursor = Cursors.Wait
            Me.IsWorking = True

            ' As in AllCheck, only rows that pass the grid filter are changed.
            Dim filteredBills = DataPresenterHelper.GetFilteredInItems(Of DriverDailyBill)(Me.DataPresenter)
            For Each r In filteredBills
                r.IsChecked = False
            Next

            Livet.DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                        End Sub, System.Windows.Threading.DispatcherPriority.Background)
        Finally
            Me.IsWorking = False
            Mouse.OverrideCursor = Nothing
        End Try

        RaiseCanExecuteChanged()
    End Sub

#End Region

#Region "一括削除 - DeleteCommand"

    ''' <summary>
    ''' 一括削除コマンドを取得します。
    ''' </summary>
    Public ReadOnly Property DeleteCommand As Livet.Commands.ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New Livet.Commands.ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return _DeleteCommand
        End Get
    End Property
    Private _DeleteCommand As Livet.Commands.ViewModelCommand

    Private Function CanDelete() As Boolean
        If IsWorking Then
            Return False
        Else
            ' BillCount handles both a Nothing list and an empty list before the checked-item
            ' query runs.
            If Me.BillCount = 0 Then
                Return False
            Else
                ' The result is True when at least one bill is checked.
                Return Me.Bills.Where(Function(item) item.IsChecked = True).
                                Select(Function(item) item.BillId).Any
            End If
        End If
    End Function

    Private Sub Delete()
        Try
            ' The action tests the checked count again itself and tells the user when there is
            ' nothing to delete, instead of relying only on CanDelete.
            If Me.Bills.AsParallel.Count(Function(item) item.IsChecked = True) = 0 Then
                DriverBillDailyViewModel.ShowMessage("対象となる請求が存在しないため、削除できません。",
                                                     "削除")
                Return
            End If

            ' The dialog defaults to No, and answering No returns without deleting anything.
            If DriverBillDailyViewModel.ShowMessage("現在チェックされている請求を削除します。よろしいですか?",
                                                    "一括削除",
                                                    MessageBoxButton.YesNo,
                                                    MessageBoxImage.None,
                                                    MessageBoxResult.No) = MessageBoxResult.No Then
                Return
            End If

            ' The checked bills are passed together with the operator id. The returned count is the
            ' number reported to the user.
            Dim retDiverDailyBills As Integer = DriverDailyBills.Delete(New ObjectModel.ObservableCollection(Of DriverDailyBill)(Me.Bills.Where(Function(item) item.IsChecked)), Me.OperatorInfo.OperatorId)

            ' A zero count ends the method without a new search, so the list keeps its current
            ' rows and check marks.
            If retDiverDailyBills = 0 Then
                DriverBillDailyViewModel.ShowMessage($"請求は削除できませんでした。{vbCrLf}削除済み請求か確認してください。",
                                                     "一括削除")
                Exit Sub
            Else
                DriverBillDailyViewModel.ShowMessage($"{retDiverDailyBills} 件の請求を削除しました。",
                                                     "一括削除")
            End If

            ' The list is reloaded with the same driver and range so that deleted bills drop out;
            ' Search is an Async Sub, so this call returns before the reload finishes.
            Me.Search()
        Catch ex As Exception
            ' Any exception from the delete call is shown, with the current method name as the
            ' caption.
            DriverBillDailyViewModel.ShowMessage($"請求の削除に失敗しました。{vbCrLf}{ex.Message}",
                                                 GetCurrentMethodName(System.Reflection.MethodInfo.GetCurrentMethod),
                                                 MessageBoxButton.OK,
                                                 MessageBoxImage.Exclamation)
        End Try
    End Sub

#End Region

#Region "詳細と編集 - DetailCommand"

    ''' <summary>
    ''' 詳細と編集コマンドを取得します。
    ''' </summary>
    Public ReadOnly Property DetailCommand As Livet.Commands.ViewModelCommand
        Get
            If _DetailCommand Is Nothing Then
                _DetailCommand = New Livet.Commands.ViewModelCommand(AddressOf Detail, AddressOf CanDetail)
            End If
            Return _DetailCommand
        End Get
    End Property
    Private _DetailCommand As Livet.Commands.ViewModelCommand

    Private Function CanDetail() As Boolean
        If IsWorking Then
            Return False
        Else
            Return Me.Bill IsNot Nothing
        End If
    End Function

    Private Sub Detail()
        ' The detail view model gets its own active-driver list, loaded fresh for OperatorInfo.
        Dim vm As New DriverBillDailyViewModel With {.OperatorInfo = Me.OperatorInfo,
                                                     .Drivers = dss.Business.Drivers.Create(Me.OperatorInfo, dss.Business.DriverAciveType.Active, True, False)}

        '集計月を指定ドライバーにする
        With vm
            ' The driver is taken from the new view model's own list. If the bill's driver is not
            ' in that active list, it is loaded by its id instead and added to the list, so the
            ' driver box can show it.
            .Driver = If(.Drivers.Where(Function(o) o.DriverId = Me.Bill.DriverId).FirstOrDefault,
                         dss.Business.Driver.Create(Me.Bill.DriverId))
            ' Contains tests the instance chosen just above, so a driver found in the list is not
            ' added a second time.
            If Not .Drivers.Contains(.Driver) Then .Drivers.Add(.Driver)
            ' The orders are loaded for the bill's driver and account date.
            .Orders = DriverOrders.Create(Bill.DriverId, Bill.AccountDate)
            .AccountCode = Me.Bill.AccountCode
            .AccountDate = Me.Bill.AccountDate
            .IsReference = True
            .IsRegistered = True
            .Base = Me.Bill.Base
            .Sales = Me.Bill.Sales
            .Agreed = Me.Bill.Agreed
            .OrderTollway = Me.Bill.OrderTollway
            .ReallyTollway = Me.Bill.ReallyTollway
            .AdvanceTollway = Me.Bill.AdvanceTollway
            .Extra1 = Me.Bill.Extra1
            .Extra2 = Me.Bill.Extra2
            .Extra3 = Me.Bill.Extra3
            .Extra4 = Me.Bill.Extra4
            .DailyWages = Me.Bill.DailyWages
            ' MonthlyWages is filled from the bill's Total field.
            .MonthlyWages = Me.Bill.Total
        End With

        ' The view picks up the TransitionMessage by the key "DetailCommand" and opens the
        ' prepared view model, so the key must match the view's trigger.
        Me.Messenger.Raise(New Livet.Messaging.TransitionMessage(vm, NameOf(DetailCommand)))
    End Sub

#End Region

#Region "CSV出力 - ExportCsvCommand"

    ''' <summary>
    ''' CSV出力コマンドを取得します。
    ''' </summary>
    Public ReadOnly Property ExportCsvCommand As Livet.Commands.ViewModelCommand
        Get
            If _ExportCsvCommand Is Nothing Then
                _ExportCsvCommand = New Livet.Commands.ViewModelCommand(AddressOf ExportCsv, AddressOf CanExportCsv)
            End If
            Return _ExportCsvCommand
        End Get
    End Property
    Private _ExportCsvCommand As Livet.Commands.ViewModelCommand

    Private Function CanExportCsv() As Boolean
        If IsWorking Then
            Return False
        Else
            ' Export is enabled only when the grid exists, has records, and has at least one
            ' DriverDailyBill that passes its filter.
            If Me.DataPresenter Is Nothing Then
                Return False
            End If

            If Me.DataPresenter.Records.Any = False Then
                Return False
            End If

            Return Me.DataPresenter.GetFilteredInItems(Of DriverDailyBill).Any
        End If
    End Function

    Private Sub ExportCsv()
        If Me.DataPresenter Is Nothing Then
            Return
        End If

        ' The grid itself, not Bills, is passed to the exporter.
        dss.Business.XamDataGridSupporter.ExportCsv(Me.DataPresenter)
    End Sub

#End Region

#Region "Excel出力 - ExportExcelCommand"

    Protected Overrides Function CanExportExcel() As Boolean
        ' The base rules are checked first, and the grid is queried only when the base allows
        ' export.
        Dim ret As Boolean = MyBase.CanExportExcel

        If ret Then
            ' Excel export also needs at least one filtered-in DriverDailyBill in the grid.
            ret = Me.DataPresenter.GetFilteredInItems(Of DriverDailyBill).Any
        End If

        Return ret
    End Function

#End Region

#Region "月次へ - MonthlyCommand"

    ''' <summary>
    ''' 月次へコマンドを取得します。
    ''' </summary>
    Public ReadOnly Property MonthlyCommand As Livet.Commands.ViewModelCommand
        Get
            If _MonthlyCommand Is Nothing Then
                _MonthlyCommand = New Livet.Commands.ViewModelCommand(AddressOf Monthly, AddressOf CanMonthly)
            End If
            Return _MonthlyCommand
        End Get
    End Property
    Private _MonthlyCommand As Livet.Commands.ViewModelCommand

    Private Function CanMonthly() As Boolean
        If IsWorking Then
            Return False
        Else
            Return Me.Bill IsNot Nothing
        End If
    End Function

    Private Sub Monthly()
        ' The monthly view model gets a driver loaded by the bill's DriverId, together with the
        ' bill's account date.
        Dim vm As New DriverBillMonthlyViewModel() With {.OperatorInfo = Me.OperatorInfo,
                                                         .Driver = dss.Business.Driver.Create(Me.Bill.DriverId),
                                                         .AccountDate = Me.Bill.AccountDate}

        Me.Messenger.Raise(New Livet.Messaging.TransitionMessage(vm, NameOf(MonthlyCommand)))
    End Sub

#End Region

#Region "印刷 - PrintCommand"

    ''' <summary>
    ''' 印刷コマンドを取得します。
    ''' </summary>
    Public ReadOnly Property PrintCommand As Livet.Commands.ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then
                _PrintCommand = New Livet.Commands.ViewModelCommand(AddressOf Print, AddressOf CanPrint)
            End If
            Return _PrintCommand
        End Get
    End Property
    Private _PrintCommand As Livet.Commands.ViewModelCommand

    Private Function CanPrint() As Boolean
        If IsWorking Then
            Return False
        Else
            ' Print depends only on the list having rows, not on any check marks or the grid
            ' filter.
            Return Me.Bills IsNot Nothing AndAlso Me.Bills.Any
        End If
    End Function

    Private Sub Print()
        ' The period text joins BeginDate and EndDate with "～", writing the month without padding
        ' and the day in two digits; Bills is passed as the same collection instance, and
        ' CreateDate is the moment Print runs.
        Dim vm As New DriverBillListReportViewModel() With {
            .AccountPeriod = $"{Me.BeginDate:yyyy/M/dd} ～ {Me.EndDate:yyyy/M/dd}",
            .Bills = Me.Bills,
            .CreateDate = Date.Now,
            .OperatorInfo = Me.OperatorInfo}
        Me.Messenger.Raise(New Livet.Messaging.TransitionMessage(vm, NameOf(PrintCommand)))
    End Sub

#End Region

#Region "検索 - SearchCommand"

    ''' <summary>
    ''' 検索コマンドを取得します。
    ''' </summary>
    Public ReadOnly Property SearchCommand As Livet.Commands.ViewModelCommand
        Get
            If _SearchCommand Is Nothing Then
                _SearchCommand = New Livet.Commands.ViewModelCommand(AddressOf Search, AddressOf CanSearch)
            End If
            Return _SearchCommand
        End Get
    End Property
    Private _SearchCommand As Livet.Commands.ViewModelCommand

    ''' <summary>
    ''' Search is allowed only when not working and when the Error text from the base is empty.
    ''' </summary>
    Private Function CanSearch() As Boolean
        If IsWorking Then
            Return False
        Else
            If String.IsNullOrEmpty(Me.Error) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

#End Region

#End Region

    Public Sub Initialize()
        ' Only active drivers for the current operator are loaded into the selection list.
        Me.Drivers = dss.Business.Drivers.Create(MyBase._OperatorInfo, dss.Business.DriverAciveType.Active, True, False)

        Me.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' This is the single point where every command is re-queried; the base commands are refreshed
    ''' first, then each command of this class.
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()

        Me.AllCheckCommand.RaiseCanExecuteChanged()
        Me.AllUncheckCommand.RaiseCanExecuteChanged()
        Me.DeleteCommand.RaiseCanExecuteChanged()
        Me.DetailCommand.RaiseCanExecuteChanged()
        Me.ExportCsvCommand.RaiseCanExecuteChanged()
        Me.MonthlyCommand.RaiseCanExecuteChanged()
        Me.PrintCommand.RaiseCanExecuteChanged()

        Me.SearchCommand.RaiseCanExecuteChanged()
    End Sub

    Public Sub SetDefaultDate()
        ' The fields are written directly, so they keep the current time of day, unlike values
        ' assigned through the properties, which are truncated to midnight.
        Me._EndDate = Date.Now
        Me._BeginDate = Date.Now.AddMonths(-1)

        Me.RaisePropertyChanged("BeginDate")
        Me.RaisePropertyChanged("EndDate")
    End Sub

    Protected Overrides Sub SetTitle()
        MyBase.SetTitle()

        ' The operator suffix is added only when OperatorInfo is set; otherwise the title from the
        ' base stays.
        If Me._OperatorInfo IsNot Nothing Then
            MyBase.Title = $"ドライバー請求履歴(日次) - [{Me._OperatorInfo.DivisionName} - {Me._OperatorInfo.OperatorName}]"
        End If
    End Sub

#Region "【イベント】プロパティ変更時 - OnPropertyChanged()"

    Private Sub OnPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles MyBase.PropertyChanged
        ' Property changes made during work skip the re-query, because AllCheck, AllUncheck and
        ' Search each call RaiseCanExecuteChanged themselves once IsWorking is cleared.
        If Not Me.IsWorking Then
            Me.RaiseCanExecuteChanged()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Search is an Async Sub, so SearchCommand and Delete start it without waiting; IsWorking
    ''' disables all commands until it ends.
    ''' </summary>
    Private Async Sub Search()
        '別スレッドで処理の実行
        Me.IsWorking = True
        ' The old rows are cleared on the UI thread before loading, so the grid is empty while the
        ' query runs.
        Me.Bills.Clear()
        Try
            Await Task.Run(Sub()
                               Try
                                   ' Bills is replaced as a whole rather than refilled, and Bill
                                   ' becomes the first row only when there are results.
                                   Me.Bills = DriverDailyBills.Create(Me.Driver, Me.BeginDate, Me.EndDate)
                                   If Me.Bills.Any Then
                                       Me.Bill = Me.Bills.First
                                   End If
                               Catch ex As MySql.Data.MySqlClient.MySqlException
                                   ' Only error 1205 is handled, and the message treats it as a
                                   ' timeout. Other MySQL errors are rethrown and reported after the
                                   ' Await.
                                   If ex.Number = 1205 Then
                                       MessageBox.Show($"タイムアウトが発生しました。{vbCrLf}条件を絞り込んでから再度検索してみてください。",
                                                       "ドライバー請求履歴(日次)",
                                                       MessageBoxButton.OK,
                                                       MessageBoxImage.Warning)
                                       ' After the timeout message, Bills is set to a fresh empty
                                       ' collection, so the commands see an empty list.
                                       Me.Bills = New ObjectModel.ObservableCollection(Of DriverDailyBill)
                                   Else
                                       Throw
                                   End If
                               End Try
                           End Sub)
        Catch ex As Exception
            ' Exceptions thrown inside the task, including rethrown MySQL errors, surface here
            ' after the Await.
            MessageBox.Show($"検索に失敗しました。{vbCrLf}{ex.Message}",
                            "ドライバー請求履歴(日次)",
                            MessageBoxButton.OK,
                            MessageBoxImage.Exclamation)
        End Try

        ' Flushing the dispatcher at DataBind priority lets bindings pick up the new Bills before
        ' IsWorking is cleared.
        Livet.DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                    End Sub, System.Windows.Threading.DispatcherPriority.DataBind)

        ' No path in the Try returns early, so IsWorking is reset after both success and failure.
        Me.IsWorking = False

        Me.RaiseCanExecuteChanged()
    End Sub
End Class
