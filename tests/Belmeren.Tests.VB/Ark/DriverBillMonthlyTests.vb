Imports Belmeren.Mivetia.Ark
Imports Belmeren.Tests.VB.Forms
Imports Livet.Messaging
Imports Xunit

Namespace Ark

    ''' <summary>
    ''' A driver's monthly bill, opened from the daily bill history: the month's daily bills and what is paid monthly,
    ''' printed as a bill and as a payment statement to the chosen biller.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverBillMonthlyTests
        Implements IDisposable

        ''' <summary>
        ''' Called after the test, as xUnit disposes each instance, to match the ArkData.Prepare the
        ''' test calls first.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ArkData.Restore()
        End Sub

        ''' <summary>
        ''' The salary is 10,000, so the July 1 bill leaves 3,000 and the July 31 bill leaves 1,000
        ''' for the month. The June 30 bill and the other driver's bill must be left out.
        ''' </summary>
        <Fact>
        Public Sub TheMonthsBillsOfTheDriverArePrintedAsABillAndAPaymentStatement()
            ArkData.Prepare()
            ReportData.AddBiller("RPT本社")
            Dim rider = ArkData.AddDriver("DRVC1", "月次一郎", 10000D)
            Dim other = ArkData.AddDriver("DRVC2", "月次二郎", 10000D)
            ArkData.AddOrder("RPT-C11", rider, #7/1/2024#, 20000D, 13000D, cash:=True)
            ArkData.AddOrder("RPT-C12", rider, #7/31/2024#, 20000D, 11000D, cash:=True)
            ArkData.AddOrder("RPT-C13", rider, #6/30/2024#, 20000D, 15000D, cash:=True)
            ArkData.AddOrder("RPT-C21", other, #7/10/2024#, 20000D, 15000D, cash:=True)
            Dim codes = {ArkData.Confirm(rider, #7/1/2024#), ArkData.Confirm(rider, #7/31/2024#)}
            ArkData.Confirm(rider, #6/30/2024#)
            ArkData.Confirm(other, #7/10/2024#)

            ' Setting Driver and AccountDate is enough: the month's period and bills are filled
            ' without running any command.
            Using viewModel As New DriverBillMonthlyViewModel With {.OperatorInfo = FormTesting.SignedIn, .Driver = Belmeren.dss.Business.Driver.Create(rider), .AccountDate = #7/15/2024#}
                Assert.Equal({#7/1/2024#, #7/31/2024#}, {viewModel.BeginDate, viewModel.EndDate})
                Assert.Equal(" 2024年7月01日 ～ 2024年7月31日", viewModel.AccountPeriod)
                Assert.Equal(codes, viewModel.Bills.Select(Function(b) b.AccountCode))
                ' 3,000 + 1,000 from the two July bills. The June 30 bill's 5,000 is not counted.
                Assert.Equal(4000D, viewModel.Total)
                ' Without a choice, the first biller is the selected one.
                Assert.Same(viewModel.Billers.First(), viewModel.SelectedBiller)

                Dim printed As New List(Of String)
                Dim report As DriverBillMonthlyReportViewModel = Nothing
                ' The same variable is reassigned per message, so after printing it holds the last
                ' report, the payment statement.
                Dim receiver As Action(Of InteractionMessage) =
                    Sub(message)
                        report = DirectCast(DirectCast(message, TransitionMessage).TransitionViewModel, DriverBillMonthlyReportViewModel)
                        printed.Add(message.MessageKey & ": " & report.ReportTitle)
                    End Sub
                ArkData.Listen(viewModel.Messenger, receiver)
                viewModel.PrintCommand.Execute()
                GC.KeepAlive(receiver)

                Assert.Equal({"PrintCommand: 請求書", "PrintCommand: 支払明細書"}, printed)
                ' The report is dated on the month's last day and addressed with the selected
                ' biller's name, and it carries the driver's code and name.
                Assert.Equal({#7/31/2024#.ToString(), viewModel.SelectedBiller.Name, "DRVC1", "月次一郎"},
                             {report.AccountDate.ToString(), report.AccountName, report.DriverCode, report.DriverName})
                Assert.Same(viewModel.Bills, report.Bills)
            End Using
        End Sub

    End Class

End Namespace
