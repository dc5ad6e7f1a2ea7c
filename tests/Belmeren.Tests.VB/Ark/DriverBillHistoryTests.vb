Imports Belmeren.Mivetia.Ark
Imports Belmeren.Tests.VB.Forms
Imports Livet.Messaging
Imports Xunit

Namespace Ark

    ''' <summary>
    ''' The confirmed daily bills (menu 15032): found by period and driver, deleted when checked, and opened in the
    ''' daily screen, in their driver's monthly bill and in the printed list. The list is given the bills its search
    ''' finds (DriverDailyBills.Create): the search itself waits on Dispatcher.Invoke(Action, DispatcherPriority),
    ''' which Mono's WindowsBase lacks.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverBillHistoryTests
        Implements IDisposable

        ''' <summary>
        ''' Runs after every fact, as xUnit disposes each test instance, and pairs with the
        ''' ArkData.Prepare called at the start of each test.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ArkData.Restore()
        End Sub

        ''' <summary>
        ''' Two drivers confirm bills on consecutive days, and the list spans both days. After only
        ''' the second bill is checked and deleted, the first bill is the only one still found.
        ''' </summary>
        <Fact>
        Public Sub TheCheckedBillsOfTheListAreDeletedAndNoLongerFound()
            ArkData.Prepare()
            Dim first = ArkData.AddDriver("DRVB1", "履歴一郎", 12000D)
            Dim second = ArkData.AddDriver("DRVB2", "履歴二郎", 12000D)
            ArkData.AddOrder("RPT-B11", first, ArkData.Day, 20000D, 15000D, cash:=True)
            ArkData.AddOrder("RPT-B21", second, ArkData.Day.AddDays(1), 5000D, 4000D, cash:=False)
            Dim firstCode = ArkData.Confirm(first, ArkData.Day)
            Dim secondCode = ArkData.Confirm(second, ArkData.Day.AddDays(1))

            Using viewModel As New DriverBillHistoryViewModel With {.OperatorInfo = FormTesting.SignedIn}
                viewModel.Initialize()
                ' Nothing as the driver finds every driver's bills in the period, so both bills
                ' are listed: the second is checked on the next line, and the first remains after
                ' the delete.
                viewModel.Bills = DriverDailyBills.Create(Nothing, ArkData.Day, ArkData.Day.AddDays(1))
                ' The delete command stays disabled until at least one bill in the list is
                ' checked.
                Assert.False(viewModel.DeleteCommand.CanExecute)
                viewModel.Bills.Single(Function(b) b.AccountCode = secondCode).IsChecked = True
                Assert.True(viewModel.DeleteCommand.CanExecute)
                ' Run where no synchronization context waits for the list's search that follows (it cannot run here).
                Task.Run(AddressOf viewModel.DeleteCommand.Execute).Wait()
                ' The message counts the bills that were deleted, here exactly the one that was
                ' checked.
                Assert.Contains("一括削除: 1 件の請求を削除しました。", Belmeren.Tests.WpfStandIns.Shown)
            End Using
            Assert.Equal({firstCode}, DriverDailyBills.Create(Nothing, ArkData.Day, ArkData.Day.AddDays(1)).Select(Function(b) b.AccountCode))
            ' The deleted bill is not removed from the table; its row stays with sakujo_flg = 1.
            Assert.Equal(1L, Convert.ToInt64(FormTesting.Scalar("select count(*) from d_seikyuu_driver_daily where driver_id = @p0 and sakujo_flg = 1", second)))
        End Sub

        ''' <summary>
        ''' Each of the three commands sends a TransitionMessage keyed by its own name, and the test
        ''' reads the view model that each message carries.
        ''' </summary>
        <Fact>
        Public Sub ABillOpensInTheDailyScreenForReferenceInItsMonthlyBillAndInThePrintedList()
            ArkData.Prepare()
            ' A biller is added before the screen opens, since the monthly and printed views it
            ' leads to take their biller from that data.
            ReportData.AddBiller("RPT本社")
            Dim rider = ArkData.AddDriver("DRVB3", "履歴三郎", 12000D)
            ArkData.AddOrder("RPT-B31", rider, ArkData.Day, 20000D, 15000D, cash:=True)
            Dim code = ArkData.Confirm(rider, ArkData.Day)

            Using viewModel As New DriverBillHistoryViewModel With {.OperatorInfo = FormTesting.SignedIn}
                Dim messages As New List(Of TransitionMessage)
                ' The receiver is kept in a variable so that GC.KeepAlive can keep the delegate
                ' reachable until all three commands have sent their messages.
                Dim receiver As Action(Of InteractionMessage) = Sub(message) messages.Add(DirectCast(message, TransitionMessage))
                ArkData.Listen(viewModel.Messenger, receiver)
                viewModel.Initialize()
                viewModel.BeginDate = ArkData.Day
                viewModel.EndDate = ArkData.Day
                viewModel.Bills = DriverDailyBills.Create(Nothing, ArkData.Day, ArkData.Day)
                viewModel.Bill = viewModel.Bills.Single(Function(b) b.AccountCode = code)
                viewModel.DetailCommand.Execute()
                viewModel.MonthlyCommand.Execute()
                viewModel.PrintCommand.Execute()
                GC.KeepAlive(receiver)

                Assert.Equal({"DetailCommand", "MonthlyCommand", "PrintCommand"}, messages.Select(Function(m) m.MessageKey))
                ' The daily screen opens with the confirmed code and its one slip. Agreed 15,000
                ' against the 12,000 salary gives 12,000 daily and 3,000 monthly.
                Dim daily = DirectCast(messages(0).TransitionViewModel, DriverBillDailyViewModel)
                Assert.Equal({code, "RPT-B31"}, {daily.AccountCode, daily.Orders.Single().OrderCode})
                Assert.Equal({12000D, 3000D}, {daily.DailyWages, daily.MonthlyWages})
                ' In reference mode the daily screen can neither search nor confirm again.
                Assert.True(daily.IsReference)
                Assert.False(daily.SearchCommand.CanExecute)
                Assert.False(daily.RegisterCommand.CanExecute)

                ' The monthly view is opened for the selected bill's driver and lists the bill.
                Dim monthly = DirectCast(messages(1).TransitionViewModel, DriverBillMonthlyViewModel)
                Assert.Equal(rider, monthly.Driver.DriverId)
                Assert.Equal({code}, monthly.Bills.Select(Function(b) b.AccountCode))

                ' The printed list takes the period from BeginDate and EndDate, and it receives
                ' the same Bills collection instance rather than running a search of its own.
                Dim list = DirectCast(messages(2).TransitionViewModel, DriverBillListReportViewModel)
                Assert.Equal("2024/7/10 ～ 2024/7/10", list.AccountPeriod)
                Assert.Same(viewModel.Bills, list.Bills)
                Assert.StartsWith("ドライバー請求(日次)一覧 - [", list.Title)
            End Using
        End Sub

        ''' <summary>
        ''' After the bill is confirmed the driver is flagged retired (taishoku_flg = 1). The detail
        ''' view must still open with the bill's slip and its driver.
        ''' </summary>
        <Fact>
        Public Sub ARetiredDriversBillOpensInTheDailyScreen()
            ArkData.Prepare()
            Dim rider = ArkData.AddDriver("DRVB6", "履歴六郎", 12000D)
            ArkData.AddOrder("RPT-B61", rider, ArkData.Day, 5000D, 4000D, cash:=True)
            Dim code = ArkData.Confirm(rider, ArkData.Day)
            FormTesting.Execute("update m_rider set taishoku_flg = 1 where id = @p0", rider)

            Using viewModel As New DriverBillHistoryViewModel With {.OperatorInfo = FormTesting.SignedIn}
                Dim messages As New List(Of TransitionMessage)
                Dim receiver As Action(Of InteractionMessage) = Sub(message) messages.Add(DirectCast(message, TransitionMessage))
                ArkData.Listen(viewModel.Messenger, receiver)
                viewModel.Initialize()
                viewModel.Bills = DriverDailyBills.Create(Nothing, ArkData.Day, ArkData.Day)
                viewModel.Bill = viewModel.Bills.Single(Function(b) b.AccountCode = code)
                viewModel.DetailCommand.Execute()
                GC.KeepAlive(receiver)

                ' Only DetailCommand runs, so exactly one message is expected.
                Dim daily = DirectCast(messages.Single().TransitionViewModel, DriverBillDailyViewModel)
                Assert.Equal({code, "RPT-B61"}, {daily.AccountCode, daily.Orders.Single().OrderCode})
                Assert.Equal(rider, daily.Driver.DriverId)
            End Using
        End Sub

        ''' <summary>
        ''' Setting BeginDate after EndDate fills Error and disables search, and moving EndDate
        ''' later clears it. Filtering by driver finds that driver's bill alone.
        ''' </summary>
        <Fact>
        Public Sub AnEndBeforeTheBeginIsRefusedAndADriversBillsAreFoundAloneWithTheirExtras()
            ArkData.Prepare()
            Dim first = ArkData.AddDriver("DRVB4", "履歴四郎", 12000D)
            Dim second = ArkData.AddDriver("DRVB5", "履歴五郎", 12000D)
            ArkData.AddOrder("RPT-B41", first, ArkData.Day, 20000D, 15000D, cash:=True, extra1:=700D)
            ArkData.AddOrder("RPT-B51", second, ArkData.Day, 5000D, 4000D, cash:=True)
            Dim code = ArkData.Confirm(first, ArkData.Day)
            ArkData.Confirm(second, ArkData.Day)

            Using viewModel As New DriverBillHistoryViewModel With {.OperatorInfo = FormTesting.SignedIn}
                viewModel.Initialize()
                ' EndDate is set first, so that setting BeginDate a day later is what makes the
                ' period invalid.
                viewModel.EndDate = ArkData.Day
                viewModel.BeginDate = ArkData.Day.AddDays(1)
                Assert.Equal("開始日が終了日以後に設定されてます。", viewModel.Error)
                Assert.False(viewModel.SearchCommand.CanExecute)
                viewModel.EndDate = ArkData.Day.AddDays(1)
                Assert.Equal("", viewModel.Error)
                Assert.True(viewModel.SearchCommand.CanExecute)

                ' What the search finds for the driver chosen: his bill alone, its total the monthly rest and the extras.
                viewModel.Driver = viewModel.Drivers.Single(Function(d) d.DriverId = first)
                Dim bill = DriverDailyBills.Create(viewModel.Driver, ArkData.Day, ArkData.Day).Single()
                ' The total is the monthly rest plus the extras: 15,000 agreed − 12,000 salary =
                ' 3,000, and 3,000 + 700 extra1 = 3,700.
                Assert.Equal({code, "3700"}, {bill.AccountCode, bill.Total.ToString("0")})
            End Using
        End Sub

    End Class

End Namespace
