Imports System.IO
Imports System.Threading
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Drivers
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Drivers

    ''' <summary>
    ''' The drivers' bill search (menu 4040/15010): a period's finished slips, one bill per driver with its totals,
    ''' and the bill the submit window issues from it.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverBillSearchTests
        Implements IDisposable

        ''' <summary>
        ''' Runs after every fact to undo the driver data that DriverData.Prepare set up.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            DriverData.Restore()
        End Sub

        ''' <summary>
        ''' The helper returns the view model after its search has finished, and the caller must
        ''' dispose of it, as the Using blocks do.
        ''' </summary>
        Private Shared Function Search() As DriverBillSearchViewModel
            Dim viewModel As New DriverBillSearchViewModel With {.OperatorInfo = FormTesting.SignedIn, .BeginDate = DriverData.BeginDate, .EndDate = DriverData.EndDate}
            viewModel.SearchCommand.Execute()
            ' The search runs in the background, so this waits up to 30 seconds for IsWorking to
            ' clear.
            Assert.True(SpinWait.SpinUntil(Function() Not viewModel.IsWorking, 30000))
            Return viewModel
        End Function

        <Fact>
        Public Sub SearchingThePeriodGivesEachDriverOneBillOfTheSlipsDrivenInIt()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV01", "下払一郎")
            DriverData.AddSalary(rider, 50000D)
            DriverData.AddSlip("RPT-D001", rider, #5/10/2024#, 12000D, 8000D, extra1:=500D)
            DriverData.AddSlip("RPT-D002", rider, #5/20/2024#, 15000D, 10000D, advance:=700D)
            ' This slip lies after the period, so AgreedTotal counts only 8,000 + 10,000 = 18,000.
            DriverData.AddSlip("RPT-D003", rider, #6/2/2024#, 9000D, 6000D)

            Using viewModel = Search()
                Dim bill = viewModel.Bills.Single(Function(b) b.DriverCode = "DRV01")
                Assert.Equal({50000D, 18000D, 500D, 700D}, {bill.ContractBase, bill.AgreedTotal, bill.Extra1, bill.Advance})
                ' 50,000 + 18,000 + 500 taxed at 10% (6,850), then the advance.
                Assert.Equal({68500D, 6850D, 76050D}, {bill.SubTotal, bill.SalesTax, bill.Total})
            End Using
        End Sub

        <Fact>
        Public Sub IssuingTheBillRecordsItWithItsSlipsSoTheNextSearchLeavesThemOut()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV02", "下払二郎")
            Dim slip = DriverData.AddSlip("RPT-D011", rider, #5/12/2024#, 20000D, 14000D)
            DriverData.AddAllowance(rider, "DRV燃料手当", True, 0D, 3000D)
            Dim bills = DriverData.SearchBills()

            ' What the search window's detail command hands the submit window, and what its issue command registers.
            Using viewModel As New DriverBillSubmitViewModel With {.Bill = bills.Single(), .Bills = bills, .Driver = Belmeren.dss.Business.Driver.Create(rider), .OperatorInfo = FormTesting.SignedIn}
                Assert.Equal({"RPT-D011"}, viewModel.Details.Select(Function(d) d.OrderCode))
                Assert.Equal("01 / 01", viewModel.PageCaption)
                ' 14,000 and the taxed allowance of 3,000, tax 1,700.
                Assert.Equal(18700D, viewModel.Bill.Total)
                Assert.True(New DriverBillRegister(viewModel.Bill).Regist(FormTesting.SignedIn.OperatorId))
            End Using

            ' The bill row whose sakujo_flg is 0 is the one the issue command just stored.
            Dim billId = CInt(FormTesting.Scalar("select id from d_seikyuu_rider where rider_id = @p0 and sakujo_flg = 0", rider))
            ' The link table ties the stored bill to the slip it was made from.
            Assert.Equal(slip, CInt(FormTesting.Scalar("select denpyou_id from d_seikyuu_rider_to_denpyou where rider_seikyuu_id = @p0", billId)))
            ' The allowance is stored with the bill, at the 3,000 taken from the driver's
            ' settings.
            Assert.Equal(3000D, CDec(FormTesting.Scalar("select price from d_seikyuu_driver_allowance where seikyuu_id = @p0 and allowance_name = 'DRV燃料手当'", billId)))
            ' Once the slip and the base amounts are billed, a new search of the period finds
            ' nothing left for this driver.
            Assert.Empty(DriverData.SearchBills())
        End Sub

        <Fact>
        Public Sub ADriverWithOnlyABaseContractIsBilledItUntilABillOfThePeriodIsIssued()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV03", "下払三郎")
            DriverData.AddSalary(rider, 30000D)

            Dim bill = DriverData.SearchBills().Single()
            ' The 30,000 base with no slips, taxed at 10%, gives a total of 33,000.
            Assert.Equal({30000D, 0D, 33000D}, {bill.ContractBase, bill.AgreedTotal, bill.Total})

            ' Registering with the period's end date as the submit date is what stops the base
            ' contract from being billed again.
            bill.SubmitDate = DriverData.EndDate
            Assert.True(New DriverBillRegister(bill).Regist(FormTesting.SignedIn.OperatorId))
            Assert.Empty(DriverData.SearchBills())
        End Sub

        ''' <summary>
        ''' The window's 機能 menu: its Excel export and its print of the whole list run the view model's commands
        ''' (the window is WPF, so its XAML is read for the command each item binds).
        ''' </summary>
        <Fact>
        Public Sub TheFunctionMenusExcelExportAndListPrintAreTheViewModelsCommands()
            ' The XAML is read from the source tree, four folders above the test output folder, so
            ' that file must be present there when the test runs.
            Dim window = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../Belmeren.Mivetia.Drivers/DriverBillSearchWindow.xaml"))
            Using viewModel As New DriverBillSearchViewModel With {.OperatorInfo = FormTesting.SignedIn}
                ' The helper finds the one element with the given Header, takes the property name
                ' from its Binding text and reads that property from the view model; if there is
                ' no such property, it returns Nothing and the assertion fails.
                Dim bound = Function(header As String) GetType(DriverBillSearchViewModel).GetProperty(
                    window.Descendants().Single(Function(e) CStr(e.Attribute("Header")) = header).Attribute("Command").Value.Replace("{Binding ", "").TrimEnd("}"c))?.GetValue(viewModel)
                ' Assert.Same compares references, so the menu item must bind the very command
                ' object the view model holds.
                Assert.Same(viewModel.ExportExcelCommand, bound("抽出データ エクセル出力"))
                Assert.Same(viewModel.PrintCommand, bound("一覧表 全て印刷"))
            End Using
        End Sub

        <Fact>
        Public Sub ADriverWhoseSalaryRowInForceHasNoBaseContractIsNotBilledTheBaseOfAnEarlierRow()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV04", "下払四郎")
            DriverData.AddSalary(rider, 30000D)
            ' This second salary row has a base of 0 and runs over the search period, and the test
            ' expects no bill at all, so the earlier row's 30,000 must not be used.
            ReportData.Execute("insert into m_rider_salary (rider_id, contract_base, rate, deduction, begin_date, end_date) values (@p0, 0, 100, 0, '2024-04-01', '2024-12-31')", rider)

            Assert.Empty(DriverData.SearchBills())
        End Sub

        <Fact>
        Public Sub ASearchThatFindsNoBillLeavesNoneSelected()
            DriverData.Prepare()
            ' The driver has one slip in the period and no salary.
            DriverData.AddSlip("RPT-D014", DriverData.AddDriver("DRV05", "下払五郎"), #5/14/2024#, 9000D, 6000D)

            Using viewModel = Search()
                ' The first search selected its single bill, so the empty search below has a
                ' selection to clear.
                Assert.NotNull(viewModel.SelectedBill)
                viewModel.BeginDate = #1/1/2001#
                viewModel.EndDate = #1/31/2001#
                viewModel.SearchCommand.Execute()
                Assert.True(SpinWait.SpinUntil(Function() Not viewModel.IsWorking, 30000))
                Assert.Null(viewModel.SelectedBill)
            End Using
        End Sub

        <Fact>
        Public Sub TheSubmitWindowShowsTheNextBillAsNotIssuedAfterIssuingOne()
            DriverData.Prepare()
            DriverData.AddSlip("RPT-D015", DriverData.AddDriver("DRV06", "下払六郎"), #5/15/2024#, 9000D, 6000D)
            DriverData.AddSlip("RPT-D016", DriverData.AddDriver("DRV07", "下払七郎"), #5/16/2024#, 9000D, 6000D)
            ' Sorting by driver code fixes which bill is first and which one NextCommand should
            ' move to.
            Dim bills = DriverData.SearchBills().OrderBy(Function(b) b.DriverCode).ToList()

            Using viewModel As New DriverBillSubmitViewModel With {.Bill = bills(0), .Bills = bills, .Driver = Belmeren.dss.Business.Driver.Create(bills(0).DriverId), .OperatorInfo = FormTesting.SignedIn}
                ' What the issue command leaves once the first bill is registered and printed.
                bills(0).IsIssued = True
                ' Both the bill and the view model are marked as issued, as the issue command
                ' leaves them after registering and printing.
                viewModel.IsIssued = True
                viewModel.NextCommand.Execute()
                Assert.Same(bills(1), viewModel.Bill)
                ' Moving to the next bill resets the view model's issued flag for that bill.
                Assert.False(viewModel.IsIssued)
            End Using
        End Sub

    End Class

End Namespace
