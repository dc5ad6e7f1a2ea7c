' Turns rows of an Excel workbook into SpotOrder items, reading only the three sheets whose names
' are tested in SetList. For each such sheet, SetItems opens one MySQL facade and reuses it for
' every row. A row becomes an order only when column A holds a date and columns H and J hold
' numbers. Each order gets a charge table priced from H and J, a client chosen by sheet name,
' receipt and account copies of that client, and a delivery customer parsed from columns D and E.
' Progress is written to the view model's Message, which is emptied when the sheet is done.
Imports Infragistics.Documents.Excel
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Business
Imports Belmeren.Database
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

Public Class MileBexImporter
    Inherits ExcelImporter(Of SpotOrder)

    Protected Overrides Sub SetList(orders As ICollection(Of SpotOrder), book As Workbook, viewModel As BaseViewModel)
        ' Sheets are handled in workbook order; a sheet with any other name adds no orders.
        For Each sheet In book.Worksheets
            If sheet.Name = "名張" Then
                Me.SetItems(orders, sheet, viewModel)
            End If
            If sheet.Name = "ケミカル" Then
                Me.SetItems(orders, sheet, viewModel)
            End If
            If sheet.Name = "三重" Then
                Me.SetItems(orders, sheet, viewModel)
            End If
        Next
    End Sub

    Private Sub SetItems(orders As ICollection(Of SpotOrder), sheet As Worksheet, viewModel As BaseViewModel)
        ' Skips the sheet unless the A2:AI100 region yields anything. The pattern below comes from
        ' First, which throws if PatternInfos returns none.
        If sheet.GetRegion("A2:AI100").Any Then
            Dim pattern = PatternInfos.Create(OperatorInfo, False).First()
            Dim prefectures = SystemInfo.PrefectureCollection
            Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Dim count = 0
                For Each row In sheet.Rows
                    ' Cells 0, 7 and 9 are columns A, H and J. Header and blank rows fail these
                    ' checks and are passed over without counting.
                    If IsDate(row.Cells(0).Value) AndAlso IsNumeric(row.Cells(7).Value) AndAlso IsNumeric(row.Cells(9).Value) Then
                        Dim accnount = CDate(row.Cells(0).Value)
                        Dim orderCharge = New Charge()
                        ' Tax rate is looked up by the row's account date, and the rate manager by
                        ' the pattern id, before the base count and price are set and the table is
                        ' taken.
                        orderCharge.SetTaxRate(accnount, facade)
                        orderCharge.SetRateManager(pattern.Id, facade)
                        orderCharge.BaseCount = CDec(row.Cells(7).Value)
                        orderCharge.PriceBase = CDec(row.Cells(9).Value)
                        Dim newOrder = New SpotOrder() With
                        {
                            .IsChecked = True,
                            .RowNumber = row.Index + 1,
                            .AccountDate = accnount,
                            .AccountNote = row.Cells(1).Value?.ToString(),
                            .AccountType = AccountStatus.Receipt,
                            .ChargeTable = orderCharge.GetTable(),
                            .OrderNote = $"{row.Cells(8).Value} : {row.Cells(6).Value:0} x {row.Cells(5).Value:0}"
                    }
                        '随時質問
                        If row.Cells(31).Value IsNot Nothing Then
                            ' Columns AF and AG are each appended on a new line only when they
                            ' hold non-empty text.
                            If row.Cells(31).Value.ToString() <> "" Then
                                newOrder.OrderNote &= $"{vbCrLf}{row.Cells(31).Value}"
                            End If
                        End If
                        If row.Cells(32).Value IsNot Nothing Then
                            If row.Cells(32).Value.ToString() <> "" Then
                                newOrder.OrderNote &= $"{vbCrLf}{row.Cells(32).Value}"
                            End If
                        End If
                        ' 支払い方法の指定
                        newOrder.PaymentWay = PaymentWay.Cash
                        ' パターンの指定
                        newOrder.PatternId = pattern.Id
                        ' Sheet name fixes the client id (2, 3 or 4). Case Else falls back to 2,
                        ' but SetList never passes another name.
                        Select Case sheet.Name
                            Case "名張"
                                newOrder.Client = Customer.Create(facade, 2)
                                Exit Select
                            Case "三重"
                                newOrder.Client = Customer.Create(facade, 3)
                                Exit Select
                            Case "ケミカル"
                                newOrder.Client = Customer.Create(facade, 4)
                                Exit Select
                            Case Else
                                newOrder.Client = Customer.Create(facade, 2)
                        End Select
                        ' Receipt and account both start as copies of the client, differing only
                        ' in customer type and order number.
                        newOrder.Receipt = New Customer(newOrder.Client) With {
                               .CustomerType = CustomerType.Receipt,
                               .OrderNo = DeliveryOrderNo.Receipt
                           }
                        newOrder.Account = New Customer(newOrder.Client) With {
                               .CustomerType = CustomerType.Account,
                               .OrderNo = DeliveryOrderNo.Account
                           }
                        ' 搬入先の指定
                        Dim name = If(row.Cells(4).Value?.ToString(), "").Trim()
                        Dim subAddress = If(row.Cells(3).Value?.ToString(), "").Trim()
                        ' Picks the first prefecture whose name begins the trimmed address in
                        ' column D. If the match has an Id of 0 or less, the configured default
                        ' prefecture is used instead.
                        Dim pref As Prefecture = prefectures.FirstOrDefault(Function(p) subAddress.IndexOf(p.Name) = 0)
                        If pref.Id <= 0 Then
                            pref = prefectures.First(Function(p) p.Id = SystemInfo.DefaultPrefectureId)
                        End If
                        ' The prefecture prefix is stripped only when the address actually starts
                        ' with it, so a default prefecture leaves the address intact.
                        If subAddress.IndexOf(pref.Name) = 0 Then
                            subAddress = subAddress.Substring(pref.Name.Length)
                        End If
                        newOrder.Deliver = New Customer() With
                        {
                            .CustomerType = CustomerType.Deliver,
                            .Name = name,
                            .OrderNo = DeliveryOrderNo.Deliver,
                            .PrefectureId = pref.Id,
                            .SubAddress = subAddress
                        }
                        newOrder.DeliverScheduler = New Scheduler() With
                        {
                            .ScheduledDate = accnount
                        }
                        newOrder.ReceiptScheduler = New Scheduler() With
                        {
                            .ScheduledDate = accnount
                        }
                        orders.Add(newOrder)
                        count += 1
                        ' The denominator counts every row of the sheet, skipped ones included, so
                        ' the count may finish below it.
                        viewModel.Message = $"{count} / {sheet.Rows.Count()} 処理完了"
                    End If
                Next
                viewModel.Message = ""
            End Using
        End If
    End Sub

End Class
