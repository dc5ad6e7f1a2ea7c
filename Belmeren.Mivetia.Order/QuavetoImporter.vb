' Turns the first worksheet of an Excel workbook into SpotOrder objects, one for each row whose
' column A holds a date or a number. Master data (patterns, prefectures, drivers) is loaded once,
' and one database connection serves every customer, driver and charge lookup in the loop. Each
' row fills in the client, account, pickup and delivery parties, one driver, a delivery pattern
' and a charge table. If a row fails a check, a warning box is shown and the whole loop stops, but
' orders added from earlier rows stay in the collection. The progress text on the view model is
' updated as rows are read and cleared at the end.
Imports Belmeren.dss.Business
Imports MySql.Data.MySqlClient
Imports Belmeren.Tools.Utilities
Imports Belmeren.Database
Imports Infragistics.Documents.Excel
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Forms2
Imports System.Collections.ObjectModel
Imports System.Windows

Public Class QuavetoImporter
    Inherits ExcelImporter(Of SpotOrder)

    ''' <summary>
    ''' Only the first worksheet is read, and any other sheets in the book are ignored.
    ''' </summary>
    Protected Overrides Sub SetList(ByVal orders As System.Collections.Generic.ICollection(Of SpotOrder), ByVal book As Infragistics.Documents.Excel.Workbook, ByVal viewModel As Belmeren.Mivetia.Windows.BaseViewModel)
        SetItems(orders, book.Worksheets.First, viewModel)

    End Sub


    Private Sub SetItems(ByVal orders As ICollection(Of SpotOrder), ByVal sheet As Worksheet, ByVal viewModel As BaseViewModel)

        viewModel.Message = "EXCEL ファイルを解析してます・・・"

        ' Parsing runs only if the region A2:AK200 enumerates any element; otherwise orders is
        ' left untouched. The loop below still walks all of sheet.Rows and is not limited to that
        ' region.
        If sheet.GetRegion("A2:AK200").Any Then

            ' These lookups are built once, before the loop, so every row is matched against the
            ' same in-memory lists.
            Dim patterns As ObservableCollection(Of PatternInfo) = PatternInfos.Create(OperatorInfo, False)
            Dim prefectures = Belmeren.dss.Forms2.SystemInfo.PrefectureCollection
            Dim driverList = Drivers.Create(OperatorInfo, DriverAciveType.All, False, False)

            ' The Using block disposes the shared connection when the loop ends, including after
            ' any Exit For.
            Using cnc As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Dim count As Integer = 0
                For Each r As WorksheetRow In sheet.Rows
                    Dim cells As WorksheetCellCollection = r.Cells
                    Dim cellValue = cells(0).Value

                    ' This filter skips text headings and blank rows. Only a row whose column A
                    ' parses as a date or a number becomes an order.
                    If IsDate(cellValue) OrElse IsNumeric(cellValue) Then
                        ' WorksheetRow.Index is zero-based, so sheet row 2 has Index 1 and gets
                        ' RowNumber 2. The warning messages use the same +1.
                        Dim newOrder = New SpotOrder With {.IsChecked = True,
                                                           .RowNumber = r.Index + 1}

                        '#発注日
                        Dim orderDate = GetDate(cells(0).Value)
                        '#顧客番号
                        Dim accountNumber = cells(1).Value?.ToString()

                        If String.IsNullOrEmpty(accountNumber) Then
                            MessageBox.Show("顧客番号が設定されていません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If
                        ' IsEmpty means that no customer matches the account number in column B.
                        Dim client = Customer.Create(accountNumber, cnc)
                        If client.IsEmpty Then
                            MessageBox.Show($"顧客番号 {accountNumber} の依頼主はマスタに存在しません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If
                        client.CustomerType = CustomerType.Client
                        client.OrderNo = DeliveryOrderNo.Client

                        newOrder.Client = client

                        ' The billing account is looked up by the client's AccountId through the
                        ' other Create overload, not from a sheet column.
                        Dim account = Customer.Create(cnc, client.AccountId)
                        account.CustomerType = CustomerType.Account
                        account.OrderNo = DeliveryOrderNo.Account
                        newOrder.Account = account

                        ' Columns C and N must match a prefecture name exactly; a row with no match
                        ' is told and stops the import.
                        If Not prefectures.Any(Function(p) p.Name = GetCellString(cells, 2)) Then
                            MessageBox.Show($"{r.Index + 1}行目、積込の都道府県「{GetCellString(cells, 2)}」が不正です。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If
                        ' Columns D to L describe the pickup party, and its prefecture id comes
                        ' from the name that matched column C.
                        Dim shipper As Customer = New Customer With {
                            .CustomerType = CustomerType.Receipt,
                            .OrderNo = DeliveryOrderNo.Receipt,
                            .PrefectureId = prefectures.First(Function(p) p.Name = GetCellString(cells, 2)).Id,
                            .Address = GetCellString(cells, 3),
                            .SubAddress = GetCellString(cells, 4),
                            .Name = GetCellString(cells, 5),
                            .Telephone = GetCellString(cells, 6),
                            .Kana = GetCellString(cells, 7),
                            .Branch = GetCellString(cells, 8),
                            .Post = GetCellString(cells, 9),
                            .Person = GetCellString(cells, 10),
                            .Note = GetCellString(cells, 11),
                               .Fixed = True
                           }

                        ' The column M date is used as both the scheduled and the finish date for
                        ' pickup.
                        Dim receiptDate = GetDate(cells(12).Value)

                        newOrder.Receipt = shipper
                        newOrder.ReceiptScheduler = New Scheduler() With {.ScheduledDate = receiptDate,
                                                                          .FinishDate = receiptDate}

                        If Not prefectures.Any(Function(p) p.Name = GetCellString(cells, 13)) Then
                            MessageBox.Show($"{r.Index + 1}行目、降ろしの都道府県「{GetCellString(cells, 13)}」が不正です。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If
                        ' Columns O to W describe the delivery party in the same layout, with its
                        ' prefecture taken from column N.
                        Dim receiver As Customer = New Customer With {
                            .CustomerType = CustomerType.Deliver,
                            .OrderNo = DeliveryOrderNo.Deliver,
                            .PrefectureId = prefectures.First(Function(p) p.Name = GetCellString(cells, 13)).Id,
                            .Address = GetCellString(cells, 14),
                            .SubAddress = GetCellString(cells, 15),
                            .Name = GetCellString(cells, 16),
                            .Telephone = GetCellString(cells, 17),
                            .Kana = GetCellString(cells, 18),
                            .Branch = GetCellString(cells, 19),
                            .Post = GetCellString(cells, 20),
                            .Person = GetCellString(cells, 21),
                            .Note = GetCellString(cells, 22),
                            .Fixed = True
                        }

                        ' The column X date sets both delivery scheduler dates.
                        Dim deliveryDate As DateTime = GetDate(cells(23).Value)

                        newOrder.Deliver = receiver
                        newOrder.DeliverScheduler = New Scheduler() With {.ScheduledDate = deliveryDate,
                                                                          .FinishDate = deliveryDate}

                        Dim driverCode As String = GetCellString(cells, 24)
                        If driverCode = "" Then
                            MessageBox.Show($"配送者コード {driverCode} が空です。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If

                        ' Codes must match exactly, and the driver list was loaded with
                        ' DriverAciveType.All.
                        Dim d = driverList.FirstOrDefault(Function(x) x.DriverCode = driverCode)

                        ' A found entry whose own code is empty is rejected just like a missing
                        ' one.
                        If d Is Nothing OrElse d.DriverCode = "" Then
                            MessageBox.Show($"配送者コード {driverCode} のドライバーはマスタに存在しません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If


                        ' An empty column AB counts as 0; any other value goes through CDec.
                        ' Accepted rates run from 0 to 999.99 inclusive, so 999.99 passes and 1000
                        ' is rejected.
                        Dim driverRate As Decimal = If(Equals(cells(27).Value, ""), 0D, CDec(cells(27).Value))
                        If driverRate < 0 Then
                            MessageBox.Show($"マイナスのドライバー歩合は登録できません。 {driverRate:##0.00}%  確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If

                        If driverRate > 999.99D Then
                            MessageBox.Show($"ドライバー歩合が 999.99%を超えています。 {driverRate:##0.00}%  確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If


                        ' Every date on the driver record comes from the pickup date, not the
                        ' delivery date.
                        Dim newDate As DateTime? = newOrder.ReceiptScheduler.ScheduledDate
                        ' Sales comes from AA and Rate from AB, read again the same way as the
                        ' check above. Agreed and Total both come from AC.
                        Dim dr As OrderDriver = New OrderDriver() With {
                            .DriverId = d.DriverId,
                            .DeliverDate = newDate,
                            .DeliveryStateBeginDate = newDate,
                            .OrderNo = 0,
                            .OrderStateBeginDate = newDate,
                            .OrderStatus = SlipStatus.Finished,
                            .Sales = If(Equals(cells(26).Value, ""), 0D, CDec(cells(26).Value)),
                            .Rate = If(Equals(cells(27).Value, ""), 0D, CDec(cells(27).Value)),
                            .Agreed = If(Equals(cells(28).Value, ""), 0D, CDec(cells(28).Value)),
                            .Total = If(Equals(cells(28).Value, ""), 0D, CDec(cells(28).Value))
                        }


                        ' A new driver set is created with 0, and this row's single driver is
                        ' placed at position 1.
                        newOrder.Drivers = OrderDrivers.Create(0, cnc)
                        newOrder.Drivers.SetDriver(dr, 1)

                        ' Column AD must match a pattern name exactly; a row with no match is told
                        ' and stops the import.
                        If Not patterns.Any(Function(p) p.Name = GetCellString(cells, 29)) Then
                            MessageBox.Show($"{r.Index + 1}行目、配送種別 {GetCellString(cells, 29)} はマスタに存在しません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Exit For
                        End If
                        ' First always finds a match here because the Any check passed. If two
                        ' patterns share a name, the first one is used.
                        Dim pattern As PatternInfo = patterns.First(Function(p) p.Name = GetCellString(cells, 29))

                        ' The tax rate depends on the order date in column A, and the rate manager
                        ' depends on the matched pattern. Price base comes from AE and base count
                        ' from AF before GetTable builds the order's charge table.
                        Dim orderCharge As New Charge()
                        orderCharge.SetTaxRate(orderDate, cnc)
                        orderCharge.SetRateManager(pattern.Id, cnc)
                        orderCharge.BaseCount = If(Equals(cells(31).Value, ""), 0D, CDec(cells(31).Value))
                        orderCharge.PriceBase = If(Equals(cells(30).Value, ""), 0D, CDec(cells(30).Value))
                        newOrder.ChargeTable = orderCharge.GetTable()


                        ' The order is booked on its order date as an account sale billed monthly.
                        newOrder.AccountDate = orderDate
                        newOrder.AccountType = AccountStatus.Account
                        newOrder.PaymentWay = PaymentWay.MonthlyCharge
                        newOrder.PatternId = pattern.Id
                        newOrder.CarNumber = GetCellString(cells, 32)
                        newOrder.CarNumber2 = GetCellString(cells, 33)
                        newOrder.OrderNote = GetCellString(cells, 34)
                        newOrder.AccountNote = GetCellString(cells, 35)
                        newOrder.Status = SlipStatus.Fixed
                        orders.Add(newOrder)
                        count += 1
                        ' The count covers only the orders created, while the denominator is every
                        ' row in sheet.Rows, including headings and skipped rows.
                        viewModel.Message = $"{count} / {sheet.Rows.Count} 処理完了"

                    End If
                Next
                ' The message is cleared whether the loop finished normally or stopped on a failed
                ' check.
                viewModel.Message = ""
            End Using
        End If

    End Sub


End Class
