' Builds spot orders from the first worksheet of a loaded Excel workbook, one order per qualifying
' row. Each row's date, client code, delivery code and two quantities fill a SpotOrder whose fee
' comes from a Charge priced with a fixed named pattern. Client, account, receipt and delivery
' customers are looked up through one MySQL connection shared by every row. Progress is written to
' the view model's Message after each order and cleared at the end. The base class's Import calls
' SetList, so OperatorInfo must be set before then for the pattern lookup.
Imports Infragistics.Documents.Excel
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

''' <summary>
''' アドブルー
''' </summary>
''' <remarks></remarks>
Public Class AdobuteImporter
    Inherits ExcelImporter(Of SpotOrder)

    ''' <summary>
    ''' インポートしたリストをセットする
    ''' </summary>
    ''' <param name="orders"></param>
    ''' <param name="book"></param>
    ''' <param name="viewModel"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SetList(orders As ICollection(Of SpotOrder), book As Infragistics.Documents.Excel.Workbook, viewModel As BaseViewModel)
        ' Only the first worksheet is read; any other sheets in the book are ignored.
        SetItems(orders, book.Worksheets.First(), viewModel)
    End Sub

    ''' <summary>
    ''' 行アイテムをセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetItems(orders As ICollection(Of SpotOrder), sheet As Worksheet, viewModel As BaseViewModel)
        ' An empty B2:P200 region ends the import with no orders, before the pattern lookup. That
        ' lookup uses First, so it throws when no pattern has that name.
        If sheet.GetRegion("B2:P200").Any() = False Then Exit Sub

        '単価マネージャー
        Dim pattern = PatternInfos.Create(OperatorInfo, False).First(Function(p) p.Name = "ダイソー便")

        ' One connection serves the charge setup and all customer lookups for every row, and it is
        ' disposed once the loop ends.
        Using connection = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' Counts the imported rows only, and feeds the progress message.
            Dim count As Integer = 0
            ' A row is imported only when cell 1 parses as yyyyMMdd, cells 2, 7, 8 and 9 are not
            ' empty and cell 11 is numeric; header and blank rows drop out here.
            For Each r In sheet.Rows
                '日付チェック
                If ConverterModule.IsDateTime(r.Cells(1).Value, "yyyyMMdd") AndAlso
                   r.Cells(8).Value IsNot Nothing AndAlso
                   r.Cells(9).Value IsNot Nothing AndAlso
                   r.Cells(2).Value IsNot Nothing AndAlso
                   r.Cells(7).Value IsNot Nothing AndAlso
                   IsNumeric(r.Cells(11).Value) Then

                    ' Cell 12 is not checked like cell 11, so an empty cell there converts to 0.
                    Dim qty_400 = CType(r.Cells(11).Value, Decimal)
                    Dim qty_750 = CType(r.Cells(12).Value, Decimal)
                    Dim accountDate = ConverterModule.ToDateTime(r.Cells(1).Value, "yyyyMMdd")

                    ' The tax rate depends on the account date, and the rate manager on the
                    ' pattern. Both are set before BaseCount and Calculate, because GetTable below
                    ' reads the calculated result. For example, quantities 3 and 2 give BaseCount
                    ' 5.
                    Dim fee = New Charge()
                    fee.SetTaxRate(accountDate, connection)
                    fee.SetRateManager(pattern.Id, connection)
                    fee.BaseCount = qty_400 + qty_750
                    fee.Calculate()

                    ' RowNumber turns the zero-based sheet index into a one-based grid number, so
                    ' index 4 shows as 5. Both notes carry the two quantities, and OrderNote also
                    ' appends cell 10.
                    Dim newOrder = New SpotOrder() With _
                        {
                            .IsChecked = True,
                            .RowNumber = r.Index + 1,                   'グリッドの行番号
                            .AccountDate = accountDate,
                            .AccountNote = $"オリコン {qty_400}  ケース {qty_750}",
                            .AccountType = AccountStatus.Account,     '確定にする
                            .ChargeTable = fee.GetTable(),
                            .SlipType = SlipTypes.Spot,               '通常
                            .OrderNote = $"オリコン {qty_400}  ケース {qty_750}  {r.Cells(10).Value}",
                            .PaymentWay = PaymentWay.MonthlyCharge,             '一口
                            .PatternId = pattern.Id,                    'デフォルト便区分
                            .Client = Customer.Create(r.Cells(2).Value.ToString(), connection)
                        }
                    ' The account customer is built from the client looked up from cell 2, then
                    ' tagged with the account type and order number.
                    newOrder.Account = New Customer(newOrder.Client) With
                        {
                            .CustomerType = CustomerType.Account,
                            .OrderNo = DeliveryOrderNo.Account
                        }

                    ' Every order gets the same fixed receipt customer code, whatever the row
                    ' holds.
                    newOrder.Receipt = Customer.Create("DAISORDC", connection)
                    newOrder.Receipt.CustomerType = CustomerType.Receipt
                    newOrder.Receipt.OrderNo = DeliveryOrderNo.Receipt

                    ' The delivery customer comes from the code in cell 7, which the row filter
                    ' guarantees is present.
                    newOrder.Deliver = Customer.Create(r.Cells(7).Value.ToString(), connection)
                    newOrder.Deliver.CustomerType = CustomerType.Deliver
                    newOrder.Deliver.OrderNo = DeliveryOrderNo.Deliver

                    ' The delivery is scheduled on the account date itself.
                    newOrder.DeliverScheduler = New Scheduler() With
                        {
                            .ScheduledDate = accountDate
                        }

                    ' The receipt is scheduled on DateEnd of the same account date.
                    newOrder.ReceiptScheduler = New Scheduler() With
                        {
                            .ScheduledDate = accountDate.DateEnd()
                        }

                    orders.Add(newOrder)

                    count += 1
                    ' The denominator counts every sheet row, skipped ones included, so the first
                    ' order shows as "1 / N" with N the sheet row count.
                    viewModel.Message = $"{count} / {sheet.Rows.Count()} 処理完了"
                End If
            Next
            ' Clears the progress text once all rows are processed.
            viewModel.Message = ""
        End Using
    End Sub

End Class
