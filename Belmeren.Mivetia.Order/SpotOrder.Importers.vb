' Two importers turn the first worksheet of an Excel workbook into SpotOrder objects and add them
' to a collection supplied by the caller. Each overrides SetList from ExcelImporter and hands off
' to a private SetItems, which walks the sheet rows in order. One MySqlFacade connection stays
' open for the whole pass. It serves the customer lookups, the tax rate and rate manager setup on
' each Charge and, in DalvenexImporter, the OrderDrivers creation. Master data for patterns and
' prefectures, plus drivers for DalvenexImporter, is loaded once before the loop and matched per
' row. Progress is written to viewModel.Message.
Imports System.Windows
Imports Livet
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Business.CommandProcess
Imports Belmeren.dss.Business.CommandProcess.Procedures
Imports Belmeren.dss.Forms2.MiniPopups
Imports Belmeren.dss.Map
Imports Belmeren.Mivetia.Common.Commands
Imports Belmeren.Mivetia.Common.UnitMapping
Imports Belmeren.Mivetia.Reports.OrderBook
Imports Belmeren.Mivetia.ViewModels.Orders
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

''' <summary>
''' Reads the Dalvenex sheet layout. The first invalid row shows a message and stops the whole
''' import. Orders already added from earlier rows stay in the collection.
''' </summary>
Public Class DalvenexImporter
	Inherits ExcelImporter(Of SpotOrder)

	''' <summary>
	''' Returns False when the cell text is empty, without looking at the value. Otherwise a date
	''' value or a plain number passes, so a date stored as an Excel serial number is accepted.
	''' Callers run this check before GetDateTime, which does not validate the date column itself.
	''' </summary>
	Private Shared Function IsDateTime(cell As Infragistics.Documents.Excel.WorksheetCell) As Boolean
		Dim result As Boolean = False
		If cell.GetText = "" Then Return result
		result = IsDate(cell.Value) OrElse IsNumeric(cell.Value)
		Return result
	End Function


	''' <summary>
	''' Builds the date from the date column and adds the time column to it. AM adds 9 hours, PM
	''' adds 13 and 早朝 adds 6. An empty time leaves midnight. Text containing an ASCII or full-width
	''' colon is read as a clock time. Any other text returns Nothing, which the caller reports as
	''' an invalid time.
	''' </summary>
	Private Shared Function GetDateTime(record As Infragistics.Documents.Excel.WorksheetCellCollection, [date] As Integer, time As Integer) As Date?
		Dim d As Date = GetDate(record([date]).Value)
		Dim s = record(time).GetText
		' Upper-casing and removing half-width spaces make inputs such as "pm " reach the "PM"
		' case, giving 13:00 on the date. Empty text is left as it is so it reaches the empty
		' case.
		If Not String.IsNullOrEmpty(s) Then s = s.ToUpper.Replace(" ", "")
		Select Case s
			Case "AM"
				d = d.AddHours(9)
			Case "PM"
				d = d.AddHours(13)
			Case "早朝"
				d = d.AddHours(6)
			Case ""
				'Do nothing
			Case Else
				If s.Contains("：") OrElse s.Contains(":") Then
					' The time is parsed from the cell value rather than the text. Only its hour
					' and minute are added, so any seconds are dropped.
					Dim t = GetDate(record(time).Value)
					d = d.AddHours(t.Hour)
					d = d.AddMinutes(t.Minute)
				Else
					Return Nothing
				End If
		End Select
		Return d
	End Function


	''' <summary>
	''' A row counts as blank only when columns 1, 2, 3, 4 and 6 all have empty text. Other columns
	''' are not examined, so a row with data only in those columns is skipped as well.
	''' </summary>
	Private Shared Function GetIsBrank(record As Infragistics.Documents.Excel.WorksheetCellCollection) As Boolean
		Return _
			record(1).GetText = "" AndAlso
			record(2).GetText = "" AndAlso
			record(3).GetText = "" AndAlso
			record(4).GetText = "" AndAlso
			record(6).GetText = ""
	End Function


	''' <summary>
	''' A header is recognised only when the same five columns match these exact texts. A header
	''' worded or spaced differently is treated as data, fails the departure date check and stops
	''' the import.
	''' </summary>
	Private Shared Function GetIsHeader(record As Infragistics.Documents.Excel.WorksheetCellCollection) As Boolean
		Return _
			record(1).GetText = "発" AndAlso
			record(2).GetText = "着" AndAlso
			record(3).GetText = "顧客コード" AndAlso
			record(4).GetText = "荷 主" AndAlso
			record(6).GetText = "区分"
	End Function


	''' <summary>
	''' Only the first worksheet is read.
	''' </summary>
	Protected Overrides Sub SetList(orders As ICollection(Of SpotOrder), book As Global.Infragistics.Documents.Excel.Workbook, viewModel As BaseViewModel)
		SetItems(orders, book.Worksheets.First, viewModel)
	End Sub

	''' <summary>
	''' Validation runs in a fixed order: departure date, loading time, arrival date, unloading
	''' time, fare, client code and master lookup, both prefectures, driver, then pattern. The first
	''' failure shows a message and leaves the loop with Exit For.
	''' </summary>
	Private Sub SetItems(orders As ICollection(Of SpotOrder), sheet As Global.Infragistics.Documents.Excel.Worksheet, viewModel As BaseViewModel)
		'------------------------------------------------------------------------------------
		Dim patterns = Belmeren.dss.Business.PatternInfos.Create(OperatorInfo, False)
		Dim prefs = Belmeren.dss.Forms2.SystemInfo.PrefectureCollection
		Dim driverList = Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.All, False, False)
		'------------------------------------------------------------------------------------
		If Not sheet.GetRegion("A1:AE1000").Any Then Return
		'------------------------------------------------------------------------------------
		Using con = Global.Belmeren.Database.MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
			' Counts added orders only. The progress denominator is the sheet's total row count,
			' which includes skipped blank and header rows.
			Dim count As Integer = 0
			'------------------------------------------------------------------------------------
			For Each row In sheet.Rows
				Dim record = row.Cells
				'------------------------------------------------------------------------------------
				If GetIsBrank(record) OrElse GetIsHeader(record) Then Continue For
				'------------------------------------------------------------------------------------
				If Not IsDateTime(record(1)) Then
					' row.Index is zero-based, so adding 1 gives the row number as Excel shows it.
					MessageBox.Show($"{row.Index + 1}行目、出発日に変換できない文字が設定されてます。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				Dim startDate = GetDateTime(record, 1, 7)
				If Not startDate.HasValue Then
					MessageBox.Show($"{row.Index + 1}行目、積込時間に不正な文字が設定されてます。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				'------------------------------------------------------------------------------------
				If Not IsDateTime(record(2)) Then
					MessageBox.Show($"{row.Index + 1}行目、到着日に変換できない文字が設定されてます。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				Dim finishDate = GetDateTime(record, 2, 11)
				If Not finishDate.HasValue Then
					MessageBox.Show($"{row.Index + 1}行目、降ろし時間に不正な文字が設定されてます。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				' The account date is the full loading date-time. The tax rate lookup uses it with
				' its time, while AccountDate keeps only its date part.
				Dim accountDate = startDate
				'------------------------------------------------------------------------------------
				If Not IsNumeric(record(27).Value) AndAlso Not String.IsNullOrEmpty(record(27).GetText) Then
					MessageBox.Show($"{row.Index + 1}行目、運賃に金額に変換できない文字が設定されてます。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				Dim sales As Decimal = If(String.IsNullOrEmpty(record(27).GetText), 0, CDec(record(27).Value))
				'------------------------------------------------------------------------------------
				Dim clientCode = record(3).GetText
				' A client code equal to "#N/A", the text of a failed spreadsheet formula, gets
				' its own message.
				If String.IsNullOrEmpty(clientCode) Then
					MessageBox.Show($"{row.Index + 1}行目、顧客コードが設定されていません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				ElseIf clientCode = "#N/A" Then
					MessageBox.Show($"{row.Index + 1}行目、顧客コードがエラー「#N/A」です。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				' IsEmpty on the returned Customer means the code was not found in the customer
				' master.
				Dim clientInfo As Customer = Customer.Create(clientCode, con)
				If clientInfo.IsEmpty Then
					MessageBox.Show($"{row.Index + 1}行目、顧客コード {clientCode} の依頼主はマスタに存在しません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				Dim info = New SpotOrder With {.IsChecked = True, .RowNumber = row.Index + 1}
				clientInfo.CustomerType = CustomerType.Client
				clientInfo.OrderNo = DeliveryOrderNo.Client
				info.Client = clientInfo
				'------------------------------------------------------------------------------------
				Dim accountInfo As Customer = Customer.Create(con, clientInfo.AccountId)
				accountInfo.CustomerType = CustomerType.Account
				accountInfo.OrderNo = DeliveryOrderNo.Account
				info.Account = accountInfo
				'------------------------------------------------------------------------------------
				Dim loadingUnitPref = GetCellString(record, 8)
				' Prefecture names must match exactly. The later First call finds the same entry
				' that Any confirmed exists, so it cannot fail there.
				If Not prefs.Any(Function(p As Prefecture) p.Name = loadingUnitPref) Then
					MessageBox.Show($"{row.Index + 1}行目、積込の都道府県「{loadingUnitPref}」が不正です。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				' The loading place is built from columns 8 to 10 of the row rather than taken
				' from a master record, and it is marked Fixed.
				Dim loadingUnitInfo = New Customer With {
					.CustomerType = CustomerType.Receipt,
					.OrderNo = DeliveryOrderNo.Receipt,
					.PrefectureId = prefs.First(Function(p As Prefecture) p.Name = loadingUnitPref).Id,
					.Address = GetCellString(record, 9),
					.Name = GetCellString(record, 10),
					.Fixed = True
				}
				' The delivery place follows the same pattern, using columns 12 to 14 and the
				' unloading date-time.
				info.Receipt = loadingUnitInfo
				'------------------------------------------------------------------------------------
				info.ReceiptScheduler = New Scheduler With {
					.ScheduledDate = startDate
				}
				'------------------------------------------------------------------------------------
				Dim unloadingUnitPref = GetCellString(record, 12)
				'------------------------------------------------------------------------------------
				If Not prefs.Any(Function(p As Prefecture) p.Name = unloadingUnitPref) Then
					MessageBox.Show($"{row.Index + 1}行目、降ろしの都道府県「{unloadingUnitPref}」が不正です。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				Dim unloadingUnitInfo = New Customer With {
					.CustomerType = CustomerType.Deliver,
					.OrderNo = DeliveryOrderNo.Deliver,
					.PrefectureId = prefs.First(Function(p As Prefecture) p.Name = unloadingUnitPref).Id,
					.Address = GetCellString(record, 13),
					.Name = GetCellString(record, 14),
					.Fixed = True
				}
				info.Deliver = unloadingUnitInfo
				'------------------------------------------------------------------------------------
				info.DeliverScheduler = New Scheduler With {
					.ScheduledDate = finishDate
				}
				'------------------------------------------------------------------------------------
				Dim driverCode = GetCellString(record, 17)
				' A driver is optional. An empty code in column 17 leaves Drivers, CarNumber and
				' DriverName unset.
				If driverCode <> "" Then
					Dim foundDriver = driverList.FirstOrDefault(Function(d As Driver) d.DriverCode = driverCode)
					If foundDriver Is Nothing OrElse foundDriver.DriverCode = "" Then
						MessageBox.Show($"{row.Index + 1}行目、配送者コード {driverCode} のドライバーはマスタに存在しません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
						Exit For
					End If
					' The driver entry is marked complete at rate 100, with sales, agreed and
					' total all equal to the fare. Every one of its dates is the loading
					' date-time.
					Dim od = New OrderDriver With {
						.DriverId = foundDriver.DriverId,
						.DeliverDate = info.ReceiptScheduler.ScheduledDate,
						.DeliveryStateBeginDate = info.ReceiptScheduler.ScheduledDate,
						.OrderNo = 0,
						.OrderStateBeginDate = info.ReceiptScheduler.ScheduledDate,
						.OrderStatus = Belmeren.Mivetia.Common.SlipStatus.完了,
						.Sales = sales,
						.Rate = 100,
						.Agreed = sales,
						.Total = sales
					}
					info.CarNumber = foundDriver.VehicleNo
					info.DriverName = foundDriver.Name
					' A fresh driver list is created with id 0, and the driver is placed in slot
					' 1.
					info.Drivers = OrderDrivers.Create(0, con)
					info.Drivers.SetDriver(od, 1)
				End If
				'------------------------------------------------------------------------------------
				Dim patternId = GetCellString(record, 16)
				' Column 16 must hold a pattern name from the master. The matched pattern's Id
				' then drives the rate manager.
				If Not patterns.Any(Function(p As PatternInfo) p.Name = patternId) Then
					MessageBox.Show($"{row.Index + 1}行目、配送種別 {patternId} はマスタに存在しません。確認してください。", "伝票一括登録", MessageBoxButton.OK, MessageBoxImage.Exclamation)
					Exit For
				End If
				Dim pattern = patterns.First(Function(p As PatternInfo) p.Name = patternId)
				Dim chargeInfo = New Charge()
				' The tax rate comes from the loading date-time and the rate manager from the
				' pattern. The fare is set as PriceBase before GetTable is called to build the
				' charge table.
				chargeInfo.SetTaxRate(accountDate, con)
				chargeInfo.SetRateManager(pattern.Id, con)
				chargeInfo.PriceBase = sales
				info.ChargeTable = chargeInfo.GetTable
				' GetValueOrDefault cannot fall back here, because startDate was checked for a
				' value earlier.
				info.AccountDate = accountDate.GetValueOrDefault.Date
				info.AccountType = AccountStatus.Account
				info.PaymentWay = PaymentWay.MonthlyCharge
				info.PatternId = pattern.Id
				info.OrderNote = GetCellString(record, 20)
				info.AccountNote = GetCellString(record, 19)
				info.Status = Belmeren.Mivetia.Common.SlipStatus.完了
				'------------------------------------------------------------------------------------
				orders.Add(info)
				count += 1
				' Shows added orders against the sheet's total row count.
				viewModel.Message = $"{count} / {sheet.Rows.Count} 処理完了"
			Next
			' Cleared after the loop, including when Exit For stopped it early.
			viewModel.Message = ""
		End Using
	End Sub

End Class

''' <summary>
''' Reads the CalveBex sheet layout. Rows whose first column is not a date or a number are
''' skipped without any message.
''' </summary>
Public Class CalveBexImporter
	Inherits ExcelImporter(Of SpotOrder)

	''' <summary>
	''' Only the first worksheet is read.
	''' </summary>
	Protected Overrides Sub SetList(orders As ICollection(Of SpotOrder), book As Global.Infragistics.Documents.Excel.Workbook, viewModel As BaseViewModel)
		SetItems(orders, book.Worksheets.First, viewModel)
	End Sub

	''' <summary>
	''' Every row shares the first pattern from the master and the same client and account Customer
	''' objects. Rows that fail the checks are skipped without stopping the import.
	''' </summary>
	Private Sub SetItems(orders As ICollection(Of SpotOrder), sheet As Global.Infragistics.Documents.Excel.Worksheet, viewModel As BaseViewModel)
		'------------------------------------------------------------------------------------
		If Not sheet.GetRegion("A2:AK200").Any Then Return
		'------------------------------------------------------------------------------------
		Dim pattern = Belmeren.dss.Business.PatternInfos.Create(OperatorInfo, False).First
		Dim prefs = Belmeren.dss.Forms2.SystemInfo.PrefectureCollection
		'------------------------------------------------------------------------------------
		Using con = Global.Belmeren.Database.MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
			' The client and account are loaded once by fixed codes. Those same instances are
			' assigned to every order, so a change to one order's Client or Account is seen by all
			' of them.
			Dim clientInfo As Customer = Customer.Create("00000001", con)
			clientInfo.CustomerType = CustomerType.Client
			clientInfo.OrderNo = DeliveryOrderNo.Client
			'------------------------------------------------------------------------------------
			Dim accountInfo As Customer = Customer.Create("00000003", con)
			accountInfo.CustomerType = CustomerType.Account
			accountInfo.OrderNo = DeliveryOrderNo.Account
			'------------------------------------------------------------------------------------
			Dim count As Integer = 0
			'------------------------------------------------------------------------------------
			For Each row In sheet.Rows
				' Column 0 holds the date either as a date value or as an Excel serial day number.
				Dim value = row.Cells(0).Value
				Dim accountDate As Date
				' A row without its loading place code (cell 35) or delivery code (cell 20) is skipped.
				If (IsDate(value) OrElse IsNumeric(value)) AndAlso
				   row.Cells(35).Value IsNot Nothing AndAlso
				   row.Cells(20).Value IsNot Nothing Then
					If IsDate(value) Then
						accountDate = CDate(value)
					ElseIf IsNumeric(value) Then
						' FromOADate converts an Excel serial number. A fractional part becomes
						' the time of day, so 0.5 adds noon to the day.
						accountDate = Date.FromOADate(CDbl(row.Cells(0).Value))
					End If
					'------------------------------------------------------------------------------------
					Dim chargeInfo = New Belmeren.dss.Business.Charge()
					' No PriceBase is set before GetTable is called, unlike in DalvenexImporter.
					chargeInfo.SetTaxRate(accountDate, con)
					chargeInfo.SetRateManager(pattern.Id, con)
					'------------------------------------------------------------------------------------
					Dim info = New SpotOrder With {
						.IsChecked = True,
						.RowNumber = row.Index + 1,
						.AccountDate = accountDate,
						.AccountNote = row.Cells(1).Value?.ToString,
						.AccountType = AccountStatus.Account,
						.ChargeTable = chargeInfo.GetTable,
						.PaymentWay = PaymentWay.MonthlyCharge,
						.PatternId = pattern.Id,
						.OrderNote = $"{row.Cells(10).Value} : {row.Cells(21).Value}",
						.Client = clientInfo,
						.Receipt = Customer.Create(row.Cells(35).Value.ToString, con)
						}
					' The receipt customer comes from the code in cell 35. It is not checked for
					' IsEmpty, unlike the delivery customer.
					info.Receipt.CustomerType = CustomerType.Receipt
					info.Receipt.OrderNo = DeliveryOrderNo.Receipt
					info.Account = accountInfo
					'------------------------------------------------------------------------------------
					Dim sCompany As String = GetCellString(row.Cells, 5).Trim
					' The delivery prefecture is matched by name from column 3. When the match has
					' an Id of 0 or less, the system's default prefecture is used instead.
					Dim deliverPref As Prefecture = prefs.FirstOrDefault(Function(p As Prefecture) p.Name = GetCellString(row.Cells, 3))
					If deliverPref.Id <= 0 Then deliverPref = prefs.First(Function(p As Prefecture) p.Id = Belmeren.dss.Forms2.SystemInfo.DefaultPrefectureId)
					' An empty cell and the literal text "NULL" are treated as an empty remark.
					Dim sRemark As String = If(Equals(row.Cells(4).Value, "NULL"), "", GetCellString(row.Cells, 4).Trim)
					' When the delivery code exists in the master, that record is used unchanged.
					' Otherwise the empty record is filled from the row, with column 5 as name and
					' the remark as sub-address.
					Dim deliverCode As String = row.Cells(20).Value.ToString
					Dim deliverInfo = Customer.Create(deliverCode, con)
					If deliverInfo.IsEmpty Then
						deliverInfo.Code = deliverCode
						deliverInfo.CustomerType = CustomerType.Deliver
						deliverInfo.Name = sCompany
						deliverInfo.OrderNo = DeliveryOrderNo.Deliver
						deliverInfo.PrefectureId = deliverPref.Id
						deliverInfo.SubAddress = sRemark
					End If
					' Both schedulers use the account date, so loading and delivery fall at the
					' same moment.
					info.Deliver = deliverInfo
					'------------------------------------------------------------------------------------
					info.DeliverScheduler = New Scheduler With {
						.ScheduledDate = accountDate
					}
					'------------------------------------------------------------------------------------
					info.ReceiptScheduler = New Scheduler With {
						.ScheduledDate = accountDate
					}
					'------------------------------------------------------------------------------------
					orders.Add(info)
					count += 1
					' Progress counts added orders against all rows of the sheet.
					viewModel.Message = $"{count} / {sheet.Rows.Count} 処理完了"
				End If
			Next
			' Cleared once every row has been read.
			viewModel.Message = ""
		End Using
	End Sub

End Class
