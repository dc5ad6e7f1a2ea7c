Imports System.Threading
Imports Belmeren.Mivetia.Drivers
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Drivers

    ''' <summary>
    ''' The bills already submitted (menu 4050/15020): found by closing or issue date, shown with their slips,
    ''' paid, and cancelled so that their slips are billed again.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverBillHistoryTests
        Implements IDisposable

        ''' <summary>
        ''' Runs after every fact to undo the driver data that DriverData.Prepare set up at the
        ''' start of the test.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            DriverData.Restore()
        End Sub

        ''' <summary>A driver's bill of May (agreed 8,000 and 10,000, extra 500, advance 700) issued on 3 June.</summary>
        Private Shared Function IssueBill(code As String, name As String) As Integer
            ' The helper returns the driver's id, which the callers use to filter histories and to
            ' assign the driver to a group.
            Dim rider = DriverData.AddDriver(code, name)
            DriverData.AddSlip("RPT-" & code & "1", rider, #5/10/2024#, 12000D, 8000D, extra1:=500D)
            DriverData.AddSlip("RPT-" & code & "2", rider, #5/20/2024#, 15000D, 10000D, advance:=700D)
            ' Each driver gets one bill for the period, so Single takes this driver's bill from
            ' the search.
            Dim bill = DriverData.SearchBills().Single(Function(b) b.DriverId = rider)
            ' The submit date is set before Regist, so the stored bill has an issue date that
            ' falls in the month after the closing period.
            bill.SubmitDate = #6/3/2024#
            Assert.True(New DriverBillRegister(bill).Regist(FormTesting.SignedIn.OperatorId))
            Return rider
        End Function

        Private Shared Function Search(viewModel As DriverBillHistoryListViewModel, beginDate As Date, endDate As Date, isIssue As Boolean) As IEnumerable(Of DriverBillHistory)
            viewModel.BeginDate = beginDate
            viewModel.EndDate = endDate
            viewModel.IsIssue = isIssue
            viewModel.SearchCommand.Execute()
            ' The search runs in the background, so this waits up to 30 seconds for IsWorking to
            ' clear, and fails the test if it never does.
            Assert.True(SpinWait.SpinUntil(Function() Not viewModel.IsWorking, 30000))
            ' Only the bills of drivers whose codes start with DRV are kept, and ToList takes a
            ' copy of them at this point.
            Return viewModel.Bills.Where(Function(b) b.DriverCode.StartsWith("DRV")).ToList()
        End Function

        <Fact>
        Public Sub TheListFindsASubmittedBillByItsClosingDateOrByItsIssueDate()
            DriverData.Prepare()
            IssueBill("DRV31", "履歴一郎")

            Using viewModel As New DriverBillHistoryListViewModel With {.OperatorInfo = FormTesting.SignedIn}
                Dim byClosing = Search(viewModel, #5/1/2024#, #5/31/2024#, False).Single()
                ' 8,000 + 500 + 10,000 = 18,500 is taxed at 10% (1,850), and the 700 advance
                ' brings the total to 21,050.
                Assert.Equal({18500D, 1850D, 21050D}, {byClosing.SubTotal, byClosing.SalesTax, byClosing.Total})
                ' With isIssue True, the search uses the issue date, and no bill was issued in the
                ' closing month.
                Assert.Empty(Search(viewModel, #5/1/2024#, #5/31/2024#, True))
                Assert.Equal(#6/3/2024#, Search(viewModel, #6/1/2024#, #6/30/2024#, True).Single().SubmitDate)
            End Using
        End Sub

        <Fact>
        Public Sub TheHistoryWindowShowsTheSubmittedBillsSlipsAndItsTax()
            DriverData.Prepare()
            Dim rider = IssueBill("DRV32", "履歴二郎")
            Dim bills = DriverBillHistories.Create(DriverData.BeginDate, DriverData.EndDate, rider, False)

            ' What the list window's detail command hands the history window.
            Using viewModel As New DriverBillHistoryViewModel With {.Bill = bills.Single(), .Bills = bills, .Driver = Belmeren.dss.Business.Driver.Create(rider), .OperatorInfo = FormTesting.SignedIn}
                ' The details are sorted before comparing, so the order in which the view model
                ' lists them does not matter.
                Assert.Equal({"RPT-DRV321", "RPT-DRV322"}, viewModel.Details.Select(Function(d) d.OrderCode).OrderBy(Function(c) c))
                Assert.Equal("消費税(10％) (G)", viewModel.TaxLabel)
                ' With a single bill in Bills, the caption shows page one of one.
                Assert.Equal("01 / 01", viewModel.PageCaption)
            End Using
        End Sub

        <Fact>
        Public Sub APaidBillKeepsItsPaymentAndACancelledOnesSlipsAreBilledAgain()
            DriverData.Prepare()
            Dim rider = IssueBill("DRV33", "履歴三郎")
            Dim bill = DriverBillHistories.Create(DriverData.BeginDate, DriverData.EndDate, rider, False).Single()

            bill.IsPaid = True
            bill.PaymentDate = #6/10/2024#
            ' Update writes the paid flag and the payment date, and the query checks both on the
            ' bill's row.
            DriverBillHistories.Update({bill}, FormTesting.SignedIn)
            Assert.Equal(#6/10/2024#, CDate(FormTesting.Scalar("select payment_date from d_seikyuu_rider where id = @p0 and is_paid = 1", bill.BillId)))

            ' Delete acts on checked bills and returns how many it removed, here one.
            bill.IsChecked = True
            Assert.Equal(1, DriverBillHistories.Delete({bill}, FormTesting.SignedIn))
            Assert.Empty(DriverBillHistories.Create(DriverData.BeginDate, DriverData.EndDate, rider, False))
            ' After the cancellation the same slips make up a new bill of the period, with the
            ' same 21,050 total.
            Assert.Equal(21050D, DriverData.SearchBills().Single().Total)
        End Sub

        <Fact>
        Public Sub ASearchThatFindsNoBillLeavesNoneSelected()
            DriverData.Prepare()
            IssueBill("DRV34", "履歴四郎")

            Using viewModel As New DriverBillHistoryListViewModel With {.OperatorInfo = FormTesting.SignedIn}
                Search(viewModel, #5/1/2024#, #5/31/2024#, False)
                ' The first search found a bill and selected it, which is what makes the empty
                ' search below a real test.
                Assert.NotNull(viewModel.SelectedBill)
                Assert.Empty(Search(viewModel, #1/1/2001#, #1/31/2001#, False))
                Assert.Null(viewModel.SelectedBill)
                ' With nothing selected, the detail command cannot run.
                Assert.False(viewModel.DetailCommand.CanExecute())
            End Using
        End Sub

        <Fact>
        Public Sub TheListKeepsTheBillsOfTheGroupSearchedForWhenAnotherGroupIsChosen()
            DriverData.Prepare()
            Dim first = DriverData.AddGroup("DRV一組")
            Dim second = DriverData.AddGroup("DRV二組")
            ' IssueBill returns the driver's id, so each issued bill's driver is moved into its
            ' own group.
            ReportData.Execute("update m_rider set group_id = @p0 where id = @p1", first, IssueBill("DRV35", "履歴五郎"))
            ReportData.Execute("update m_rider set group_id = @p0 where id = @p1", second, IssueBill("DRV36", "履歴六郎"))

            Using viewModel As New DriverBillHistoryListViewModel With {.OperatorInfo = FormTesting.SignedIn}
                viewModel.SelectedGroup = viewModel.Groups.Single(Function(g) g.GroupId = first)
                ' With the first group chosen, the search returns only that group's driver.
                Assert.Equal({"DRV35"}, Search(viewModel, #5/1/2024#, #5/31/2024#, False).Select(Function(b) b.DriverCode))
                ' The paid flags the update command writes are those of the bills listed.
                viewModel.SelectedGroup = viewModel.Groups.Single(Function(g) g.GroupId = second)
                ' Choosing the other group does not search again, so the list still holds the
                ' first group's bill.
                Assert.Equal({"DRV35"}, viewModel.Bills.Select(Function(b) b.DriverCode))
            End Using
        End Sub

    End Class

End Namespace
