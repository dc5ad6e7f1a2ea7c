Imports Belmeren.Mivetia.Ark
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Ark

    ''' <summary>
    ''' A driver's daily bill (menu 15031): the day's finished slips, cash ones first, summed into the daily wage
    ''' (capped by the driver's salary), the monthly rest and the balance the driver hands over or is paid; confirmed once.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverBillDailyTests
        Implements IDisposable

        ''' <summary>
        ''' xUnit disposes the test class instance after each fact, so ArkData.Restore runs after
        ''' every test here and pairs with the ArkData.Prepare that each test calls first.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ArkData.Restore()
        End Sub

        ''' <summary>
        ''' The two decimals after the day are the slip's sales and agreed amount, as the sums show:
        ''' 8,000 + 10,000 give Sales 18,000 and 6,000 + 9,000 give Agreed 15,000. Only the cash
        ''' slip's sales, 10,000, count as Cash.
        ''' </summary>
        <Fact>
        Public Sub TheDriversDayIsSummedAndConfirmedOnce()
            ArkData.Prepare()
            ' The last argument is the driver's salary, and it caps the daily wage: here
            ' min(15,000, 12,000) = 12,000.
            Dim rider = ArkData.AddDriver("DRVA1", "日次一郎", 12000D)
            ArkData.AddOrder("RPT-A11", rider, ArkData.Day, 8000D, 6000D, cash:=False, tollway:=1500D)
            ArkData.AddOrder("RPT-A12", rider, ArkData.Day, 10000D, 9000D, cash:=True, advance:=500D)

            ' Search loads the driver's slips for the day into a view model, and the Using block
            ' disposes it before the database is checked.
            Using viewModel = ArkData.Search(rider, ArkData.Day)
                ' Cash slips first, a blank row, then the monthly ones, numbered straight through.
                Assert.Equal({"RPT-A12", "", "RPT-A11"}, viewModel.Orders.Select(Function(o) If(o.OrderCode, "")))
                ' The blank separator row carries number 0, and the numbering goes on past it, so
                ' the monthly slip is 2, not 1.
                Assert.Equal({1, 0, 2}, viewModel.Orders.Select(Function(o) o.Number))
                ' Agreed 15,000 over the cap of 12,000: 3,000 is paid monthly; the driver holds 10,000 cash against
                ' 12,000 + 500 advanced, so 2,500 is paid to him.
                Assert.Equal({18000D, 15000D, 10000D, 500D, 1500D, 12000D, 3000D, 2500D},
                             {viewModel.Sales, viewModel.Agreed, viewModel.Cash, viewModel.Advance, viewModel.OrderTollway, viewModel.DailyWages, viewModel.MonthlyWages, viewModel.Balance})
                ' The balance is owed to the driver (12,000 + 500 − 10,000 = 2,500), so the bill
                ' is not a receipt.
                Assert.False(viewModel.IsReceipt)

                ' Confirming builds the bill code from the day as yyMMdd (2024-07-10 gives 240710)
                ' and a four-digit sequence that starts at 0001 for the day's first bill.
                viewModel.RegisterCommand.Execute()
                Assert.Equal("240710-0001", viewModel.AccountCode)
                Assert.Equal("ドライバー請求(日次): 請求が確定されました。" & vbCrLf & vbCrLf & "請求番号 : 240710-0001", Belmeren.Tests.WpfStandIns.Shown.Last())
                ' After confirmation the register command stays disabled, so the same view model
                ' cannot confirm the day a second time.
                Assert.False(viewModel.RegisterCommand.CanExecute)
            End Using
            ' The stored row keeps the capped daily wage of 12,000, and its total column holds the
            ' monthly rest of 3,000.
            Assert.Equal(12000D, CDec(FormTesting.Scalar("select daily_wages from d_seikyuu_driver_daily where account_code = '240710-0001' and driver_id = @p0 and total = 3000", rider)))

            ' A new search for an already confirmed driver and day shows the "already confirmed"
            ' message and lists no slips, so the day cannot be billed twice.
            Using viewModel = ArkData.Search(rider, ArkData.Day)
                Assert.Equal("ドライバー請求(日次): 請求は確定済みです。", Belmeren.Tests.WpfStandIns.Shown.Last())
                Assert.Empty(viewModel.Orders)
            End Using
        End Sub

        ''' <summary>
        ''' Of five slips, A23 is marked deleted, A24 is moved to status 50 and A25 falls on the
        ''' next day. Only A21 and A22 remain for the day.
        ''' </summary>
        <Fact>
        Public Sub OnlyTheDaysFinishedSlipsAreListedWithoutABlankRowForOneKindOfPayment()
            ArkData.Prepare()
            Dim rider = ArkData.AddDriver("DRVA2", "日次二郎", 12000D)
            ' Both slips are monthly, so there is no cash group, no blank row and no number 0.
            ArkData.AddOrder("RPT-A21", rider, ArkData.Day, 5000D, 4000D, cash:=False)
            ArkData.AddOrder("RPT-A22", rider, ArkData.Day, 6000D, 5000D, cash:=False)
            FormTesting.Execute("update d_denpyou set sakujo_flg = 1 where id = @p0", ArkData.AddOrder("RPT-A23", rider, ArkData.Day, 7000D, 6000D, cash:=False))
            FormTesting.Execute("update d_denpyou set denpyou_status = 50 where id = @p0", ArkData.AddOrder("RPT-A24", rider, ArkData.Day, 7000D, 6000D, cash:=False))
            ArkData.AddOrder("RPT-A25", rider, ArkData.Day.AddDays(1), 7000D, 6000D, cash:=False)

            ' Called directly with 15:00 on the day, DriverOrders.Create still returns that whole
            ' day's slips, so the time part does not cut the list.
            Dim orders = DriverOrders.Create(rider, ArkData.Day.AddHours(15))
            Assert.Equal({"RPT-A21", "RPT-A22"}, orders.Select(Function(o) o.OrderCode))
            Assert.Equal({1, 2}, orders.Select(Function(o) o.Number))

            ' Two days later there is no slip at all: the list is empty, the "no matching slips"
            ' message is shown and nothing can be confirmed.
            Using viewModel = ArkData.Search(rider, ArkData.Day.AddDays(2))
                Assert.Empty(viewModel.Orders)
                Assert.Equal("ドライバー請求(日次): 該当する伝票がありません。", Belmeren.Tests.WpfStandIns.Shown.Last())
                Assert.False(viewModel.RegisterCommand.CanExecute)
            End Using
        End Sub

        ''' <summary>
        ''' One cash slip: its 9,000 agreed amount is under the 12,000 cap, so the monthly wage is 0
        ''' and the driver keeps back 12,000 − 9,000 = 3,000.
        ''' </summary>
        <Fact>
        Public Sub AnEditedSlipIsSummedAgainAndTheTollOverTheOrderedOneIsAdvanced()
            ArkData.Prepare()
            Dim rider = ArkData.AddDriver("DRVA3", "日次三郎", 12000D)
            ArkData.AddOrder("RPT-A31", rider, ArkData.Day, 12000D, 9000D, cash:=True, tollway:=1500D)

            Using viewModel = ArkData.Search(rider, ArkData.Day)
                ' Under the cap the whole agreed amount is the daily wage; the cash covers it, so the driver hands 3,000 over.
                Assert.Equal({9000D, 0D, 3000D}, {viewModel.DailyWages, viewModel.MonthlyWages, viewModel.Balance})
                Assert.True(viewModel.IsReceipt)

                ' The edits go through the selected Order, and the view model's sums follow at
                ' once without a new search.
                viewModel.Order = viewModel.Orders.Single()
                viewModel.Order.ReallyTollway = 1800D
                viewModel.Order.Agreed = 9500D
                ' The advanced toll is the toll actually paid over the ordered one (1,800 − 1,500
                ' = 300). The balance becomes 12,000 − 9,500 − 300 = 2,200, still handed over by
                ' the driver.
                Assert.Equal({1800D, 300D, 9500D, 2200D}, {viewModel.ReallyTollway, viewModel.AdvanceTollway, viewModel.DailyWages, viewModel.Balance})
            End Using
        End Sub

        ''' <summary>
        ''' The stored bill date is the day that was searched, so changing AccountDate afterwards
        ''' moves neither the code (still 240710) nor account_date.
        ''' </summary>
        <Fact>
        Public Sub TheBillIsConfirmedUnderTheDayItsSlipsWereSearchedFor()
            ArkData.Prepare()
            Dim rider = ArkData.AddDriver("DRVA7", "日次七郎", 12000D)
            ArkData.AddOrder("RPT-A71", rider, ArkData.Day, 5000D, 4000D, cash:=True)

            Using viewModel = ArkData.Search(rider, ArkData.Day)
                ' The date is changed after the search, without searching again.
                viewModel.AccountDate = ArkData.Day.AddDays(1)
                viewModel.RegisterCommand.Execute()
                Assert.Equal("240710-0001", viewModel.AccountCode)
            End Using
            ' .Date drops any time part of the stored value before it is compared with the
            ' searched day.
            Assert.Equal(ArkData.Day, CDate(FormTesting.Scalar("select account_date from d_seikyuu_driver_daily where driver_id = @p0", rider)).Date)
        End Sub

        ''' <summary>
        ''' After one confirmation, a search for another day must turn the register command back on
        ''' for that day's slip.
        ''' </summary>
        <Fact>
        Public Sub AfterAConfirmationTheNextDaysSearchEnablesConfirmingAgain()
            ArkData.Prepare()
            Dim rider = ArkData.AddDriver("DRVA8", "日次八郎", 12000D)
            ArkData.AddOrder("RPT-A81", rider, ArkData.Day, 5000D, 4000D, cash:=True)
            ArkData.AddOrder("RPT-A82", rider, ArkData.Day.AddDays(1), 6000D, 5000D, cash:=True)

            Using viewModel = ArkData.Search(rider, ArkData.Day)
                viewModel.RegisterCommand.Execute()
                ' What the register button reads each time it is told to read again.
                Dim enabled As New List(Of Boolean)
                ' The handler is attached only after the first Execute, so it records just the
                ' notifications raised by the date change and the new search.
                AddHandler viewModel.RegisterCommand.CanExecuteChanged, Sub(sender, e) enabled.Add(viewModel.RegisterCommand.CanExecute)
                viewModel.AccountDate = ArkData.Day.AddDays(1)
                viewModel.SearchCommand.Execute()
                Assert.Equal({"RPT-A82"}, viewModel.Orders.Select(Function(o) o.OrderCode))
                ' The last reading, taken after the search found RPT-A82, must show the command
                ' enabled.
                Assert.True(enabled.Last())
            End Using
        End Sub

        ''' <summary>
        ''' Each day's bill codes run 0001, 0002 and so on. A bill flagged deleted keeps its number,
        ''' so the next bill gets 0003, and the next day starts again at 0001.
        ''' </summary>
        <Fact>
        Public Sub ADaysBillsAreNumberedOnFromTheLastEvenADeletedOne()
            ArkData.Prepare()
            Dim first = ArkData.AddDriver("DRVA4", "日次四郎", 12000D)
            Dim second = ArkData.AddDriver("DRVA5", "日次五郎", 12000D)
            Dim third = ArkData.AddDriver("DRVA6", "日次六郎", 12000D)
            For Each rider In {first, second, third}
                ' Joining the driver id to the prefix gives each driver's slip its own order code.
                ArkData.AddOrder("RPT-A4" & rider, rider, ArkData.Day, 5000D, 4000D, cash:=True)
            Next
            ArkData.AddOrder("RPT-A4N", first, ArkData.Day.AddDays(1), 5000D, 4000D, cash:=True)

            Assert.Equal("240710-0001", ArkData.Confirm(first, ArkData.Day))
            Assert.Equal("240710-0002", ArkData.Confirm(second, ArkData.Day))
            ' Only the sakujo_flg column is set, so the 0002 row stays in the table and still
            ' counts for numbering.
            FormTesting.Execute("update d_seikyuu_driver_daily set sakujo_flg = 1 where account_code = '240710-0002'")
            Assert.Equal("240710-0003", ArkData.Confirm(third, ArkData.Day))
            Assert.Equal("240711-0001", ArkData.Confirm(first, ArkData.Day.AddDays(1)))
        End Sub

    End Class

End Namespace
