' Drives a bill detail screen. It keeps a list of bills with one current bill, the lines of a
' selected order, and a discount set either as a rate or as an amount. It turns these into a
' period label, a page label and three footer text columns. Assigning Bills selects a bill.
' Assigning Bill snapshots it and updates the page label. Assigning Orders rebuilds the footer.
' Changing the discount rewrites the footer and the current bill's header amounts from the
' snapshot. The navigation commands step through Bills, and Print passes the current state to a
' report supporter and a report.
Imports GrapeCity.ActiveReports
Imports Livet
Imports Livet.Commands
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Controls
Imports Belmeren.Tools.Models
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.ViewModels
Imports Belmeren.Tools.Win32
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Windows
Imports Belmeren.Tools.Utilities

Partial Public Class BillDetailViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' Deep copy of the current bill, taken whenever Bill is assigned. SetHeader always subtracts
    ''' the discount from this copy, so repeated discount edits do not compound. With an original
    ''' charge of 10000, a discount of 500 gives 9500, and a later discount of 800 gives 9200, not
    ''' 8700.
    ''' </summary>
    Private _OriginBill As Bill

    ''' <summary>
    ''' Without a SystemInfo instance, only the two collections are created. Otherwise First
    ''' requires a biller whose Id equals SystemInfo.DefaultBiller and throws if none matches.
    ''' Setting BeginDate briefly produces a range label against the default EndDate. Setting
    ''' EndDate to the same day then switches it to the single-date form. Orders must exist before
    ''' any discount or footer work, because GetTotalPrice and SetFooter read it.
    ''' </summary>
    Public Sub New()
        If SystemInfo.HasInstance Then
            Me.Billers = Global.Belmeren.dss.Business.Billers.Create()
            Me.Biller = (From b In Me.Billers Where b.Id = SystemInfo.DefaultBiller Select b).First
            BeginDate = DateTime.Now
            EndDate = DateTime.Now
        End If
        Me.Bills = New ObservableCollection(Of Bill)
        Orders = New ObservableCollection(Of BillOrder)
    End Sub

    ' 請求対象
    Private _Account As Customer
    Public Property Account As Customer
        Get
            Return Me._Account
        End Get
        Set(ByVal value As Customer)
            If (Not Object.Equals(Me._Account, value)) Then
                Me._Account = value
                Me.RaisePropertyChanged("Account")
            End If
        End Set
    End Property

    ' 開始処理日付
    Private _BeginDate As DateTime
    Public Property BeginDate As DateTime
        Get
            Return Me._BeginDate
        End Get
        Set(ByVal value As DateTime)
            If (Me._BeginDate <> value) Then
                Me._BeginDate = value
                Me.RaisePropertyChanged("BeginDate")
                ' Both date setters call SetPeriod, so Period follows whichever date changed.
                SetPeriod()
            End If
        End Set
    End Property

    ' 請求データ
    Private _Bill As Bill
    Public Property Bill As Bill
        Get
            Return Me._Bill
        End Get
        Set(ByVal value As Bill)
            If (Not Object.Equals(Me._Bill, value)) Then
                Me._Bill = value
                ' The snapshot is taken before anything can edit the bill, so SetHeader works from
                ' the unmodified amounts.
                _OriginBill = CommonModule.DeepCopy(value)
                Me.RaisePropertyChanged("Bill")
                If Me._Bill IsNot Nothing Then
                    ' The position is 1-based and zero-padded to two digits. The third of twelve
                    ' bills shows "03 / 12".
                    Page = $"{Bills.IndexOf(_Bill) + 1:D2} / {Bills.Count:D2}"
                Else
                    Page = "1 / 1"
                End If
            End If
        End Set
    End Property

    ' 請求者
    Private _Biller As Biller
    Public Property Biller As Biller
        Get
            Return Me._Biller
        End Get
        Set(ByVal value As Biller)
            If (Not Object.Equals(Me._Biller, value)) Then
                Me._Biller = value
                Me.RaisePropertyChanged("Biller")
                ' BillerInfo is refreshed only for a non-null biller, so clearing Biller leaves
                ' the previous text in place.
                If (Me._Biller IsNot Nothing) Then
                    Me.BillerInfo = Me._Biller.ToString()
                End If
            End If
        End Set
    End Property

    Private _BillerInfo As String
    Public Property BillerInfo As String
        Get
            Return Me._BillerInfo
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(Me._BillerInfo, value)) Then
                Me._BillerInfo = value
                Me.RaisePropertyChanged("BillerInfo")
            End If
        End Set
    End Property

    ' 請求者リスト
    Private _Billers As ObservableCollection(Of Biller)
    Public Property Billers As ObservableCollection(Of Biller)
        Get
            Return Me._Billers
        End Get
        Set(ByVal value As ObservableCollection(Of Biller))
            If (Not Object.Equals(Me._Billers, value)) Then
                Me._Billers = value
                Me.RaisePropertyChanged("Billers")
            End If
        End Set
    End Property

    ' 　終了処理メソッド
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base class is disposed first, then the biller list is emptied and released when
        ' disposing is true.
        MyBase.Dispose(disposing)
        If disposing Then
            Me._Biller = Nothing
            If (Me._Billers IsNot Nothing) Then
                Me._Billers.Clear()
                Me._Billers = Nothing
            End If
        End If
    End Sub

    ' 請求リスト
    Private _Bills As ObservableCollection(Of Bill)
    Public Property Bills As ObservableCollection(Of Bill)
        Get
            Return Me._Bills
        End Get
        Set(ByVal value As ObservableCollection(Of Bill))
            If (Not Object.Equals(Me._Bills, value)) Then
                Me._Bills = value
                Me.RaisePropertyChanged("Bills")
                ' Replacing the list always moves the current bill to its first entry, or to
                ' Nothing when the list is empty. The navigation commands are not re-evaluated
                ' here.
                If _Bills.Any() Then
                    Bill = _Bills.First()
                Else
                    Bill = Nothing
                End If
            End If
        End Set
    End Property

    Private _CanRegist As Boolean
    Public Property CanRegist As Boolean
        Get
            Return _CanRegist
        End Get
        Set(value As Boolean)
            If _CanRegist <> value Then
                _CanRegist = value
                RaisePropertyChanged("CanRegist")
            End If
        End Set
    End Property

    Private _DiscountPrice As Decimal
    Public Property DiscountPrice As Decimal
        Get
            Return _DiscountPrice
        End Get
        Set(value As Decimal)
            If _DiscountPrice <> value Then
                _DiscountPrice = value
                ' The footer and the header amounts are recalculated before the consistency check
                ' below. The property change is raised only after it.
                SetFooter()
                SetHeader()
                ' 自動値引きとの整合性チェック（自動計算金額と違っていたら警告して初期化）
                If _DiscountRate <> 0 Then
                    ' The lock stops the DiscountRate setter from recomputing DiscountPrice, which
                    ' would overwrite the manual amount with 0. Suppose the total is 10000 and the
                    ' rate is 10%, giving 1000. If the user types 800, it differs from 1000. The
                    ' message is shown, the rate becomes 0, and the price stays 800.
                    _IsLockEvent = True
                    Try
                        If _DiscountPrice <> GetDisountPriceFormRate() Then
                            ' SHMessageBoxCheck is the Windows shell message box with a "don't
                            ' show again" option. The last argument names the registry value that
                            ' remembers that choice.
                            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "値引額が手動で変更されたため、値引率を 0% に初期化します。", "請求明細書", 0, 0, "Belmeren.dss.Bisiness.BillDetailViewModel.DiscountPrice")
                            DiscountRate = 0
                        End If
                    Finally
                        ' Finally guarantees the lock is released even if the message box or the
                        ' rate change throws.
                        _IsLockEvent = False
                    End Try
                End If
                RaisePropertyChanged("DiscountPrice")
            End If
        End Set
    End Property

    Private _DiscountRate As Decimal
    Private _IsLockEvent As Boolean
    Public Property DiscountRate As Decimal
        Get
            Return _DiscountRate
        End Get
        Set(value As Decimal)
            If _DiscountRate <> value Then
                _DiscountRate = value
                RaisePropertyChanged("DiscountRate")
                ' A rate change derives the price unless it came from the DiscountPrice check.
                ' Setting the rate to 0 through this path sets the price to 0.
                If _IsLockEvent = False Then
                    DiscountPrice = GetDisountPriceFormRate()
                End If
            End If
        End Set
    End Property

    Private _EndDate As DateTime
    Public Property EndDate As DateTime
        Get
            Return Me._EndDate
        End Get
        Set(ByVal value As DateTime)
            If (Me._EndDate <> value) Then
                Me._EndDate = value
                Me.RaisePropertyChanged("EndDate")
                ' Keeps Period in step with the end date.
                SetPeriod()
            End If
        End Set
    End Property

    Private _FooterNotes As String
    Public Property FooterNotes As String
        Get
            Return Me._FooterNotes
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(Me._FooterNotes, value)) Then
                Me._FooterNotes = value
                Me.RaisePropertyChanged("FooterNotes")
            End If
        End Set
    End Property

    Private _FooterPrices As String
    Public Property FooterPrices As String
        Get
            Return Me._FooterPrices
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(Me._FooterPrices, value)) Then
                Me._FooterPrices = value
                Me.RaisePropertyChanged("FooterPrices")
            End If
        End Set
    End Property

    Private _FooterPriceTypes As String
    Public Property FooterPriceTypes As String
        Get
            Return Me._FooterPriceTypes
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(Me._FooterPriceTypes, value)) Then
                Me._FooterPriceTypes = value
                Me.RaisePropertyChanged("FooterPriceTypes")
            End If
        End Set
    End Property

    Private _IsAllDeliver As Boolean
    ' <summary>
    '     納品書・請求書を一体化させる goto Report/BillReportSupporter
    ' </summary>
    Public Property IsAllDeliver As Boolean
        Get
            Return Me._IsAllDeliver
        End Get
        Set(ByVal value As Boolean)
            If (Me._IsAllDeliver <> value) Then
                Me._IsAllDeliver = value
                Me.RaisePropertyChanged("IsAllDeliver")
            End If
        End Set
    End Property

    Private _IsEveryTime As Boolean

    Public Property IsEveryTime As Boolean
        Get
            Return Me._IsEveryTime
        End Get
        Set(ByVal value As Boolean)
            If (Me._IsEveryTime <> value) Then
                Me._IsEveryTime = value
                Me.RaisePropertyChanged("IsEveryTime")
            End If
        End Set
    End Property

    Private _IsHistory As Boolean
    Public Property IsHistory As Boolean
        Get
            Return Me._IsHistory
        End Get
        Set(ByVal value As Boolean)
            If (Me._IsHistory <> value) Then
                Me._IsHistory = value
                Me.RaisePropertyChanged("IsHistory")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as "1 / 1", matching what the Bill setter shows when no bill is selected.
    ''' </summary>
    Private _Page As String = "1 / 1"
    Public Property Page As String
        Get
            Return Me._Page
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(Me._Page, value)) Then
                Me._Page = value
                Me.RaisePropertyChanged("Page")
            End If
        End Set
    End Property

    Private _Period As String
    Public Property Period As String
        Get
            Return Me._Period
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(Me._Period, value)) Then
                Me._Period = value
                Me.RaisePropertyChanged("Period")
            End If
        End Set
    End Property

    Private _Order As Order
    Public Property Order As Order
        Get
            Return Me._Order
        End Get
        Set(ByVal value As Order)
            If (Not Object.Equals(Me._Order, value)) Then
                Me._Order = value
                Me.RaisePropertyChanged("Order")
                ' Clearing the order empties the existing collection in place. The Orders setter
                ' does not run, so the footer text keeps its last values.
                If Me._Order Is Nothing Then
                    Me.Orders.Clear()
                Else
                    ' A new order replaces Orders with its bill lines. The Orders setter then
                    ' re-evaluates commands and rebuilds the footer.
                    Me.Orders = BillOrders.Create(_Order.OrderId)
                End If
            End If
        End Set
    End Property

    Private _Orders As ObservableCollection(Of BillOrder)
    Public Property Orders As ObservableCollection(Of BillOrder)
        Get
            Return Me._Orders
        End Get
        Set(ByVal value As ObservableCollection(Of BillOrder))
            If (Not Object.Equals(Me._Orders, value)) Then
                Me._Orders = value
                Me.RaisePropertyChanged("Orders")
                ' Any replacement of the line collection refreshes command availability and the
                ' footer totals.
                Me.RaiseCanExecuteChanged()
                Me.SetFooter()
            End If
        End Set
    End Property

    ' 伝票日付 (本来は伝票日付でなく「発行日付」？会計の締め日算出に使用)
    Private _SubmitDate As DateTime = DateTime.Now
    Public Property SubmitDate As DateTime
        Get
            Return Me._SubmitDate
        End Get
        Set(ByVal value As DateTime)
            If (Me._SubmitDate <> value) Then
                Me._SubmitDate = value
                Me.RaisePropertyChanged("SubmitDate")
            End If
        End Set
    End Property

    ' Excel出力用
    Protected Overrides Function CanExportExcel() As Boolean
        ' Export additionally requires at least one BillOrder that survives the data presenter's
        ' current filter.
        Dim result As Boolean = MyBase.CanExportExcel
        If result Then
            result = DataPresenterHelper.GetFilteredInItems(Of BillOrder)(MyBase.DataPresenter).Any
        End If
        Return result
    End Function

#Region "次へコマンド"

    Private _NextCommand As ViewModelCommand
    Public Overloads ReadOnly Property NextCommand() As ViewModelCommand
        Get
            If _NextCommand Is Nothing Then
                ' The command is created on first access and reused afterwards, like the other
                ' commands below.
                _NextCommand = New ViewModelCommand(AddressOf NextMethod, AddressOf CanNext)
            End If
            Return _NextCommand
        End Get
    End Property

    Private Function CanNext() As Boolean
        If Bill Is Nothing Then Return False
        If Bills Is Nothing Then Return False
        ' Enabled only while the current bill is not the last one. A bill missing from Bills gives
        ' index -1 and counts as enabled whenever Bills is not empty.
        Return Bills.IndexOf(Bill) < Bills.Count - 1
    End Function

    Private Sub NextMethod()
        If Bill Is Nothing Then Return
        If Bills Is Nothing Then Return
        Dim index = Bills.IndexOf(Bill)
        ' The guard repeats the CanNext test, so calling this on the last bill changes nothing.
        If index < Bills.Count - 1 Then
            Bill = Bills(index + 1)
        End If
        ' Both navigation commands are re-evaluated here.
        NextCommand.RaiseCanExecuteChanged()
        PreviewCommand.RaiseCanExecuteChanged()
    End Sub

#End Region
#Region "登録処理コマンド"

    Private _RegistCommand As ViewModelCommand

    Public Overloads ReadOnly Property RegistCommand() As ViewModelCommand
        Get
            If _RegistCommand Is Nothing Then
                _RegistCommand = New ViewModelCommand(AddressOf Regist, AddressOf CanRegistExecute)
            End If
            Return _RegistCommand
        End Get
    End Property

    Private Function CanRegistExecute() As Boolean
        ' Availability follows the CanRegist property. Changing that property raises only its own
        ' change notification.
        Return CanRegist
    End Function

#End Region
#Region "前へコマンド"

    Private _PreviewCommand As ViewModelCommand
    Public Overloads ReadOnly Property PreviewCommand() As ViewModelCommand
        Get
            If _PreviewCommand Is Nothing Then
                _PreviewCommand = New ViewModelCommand(AddressOf Preview, AddressOf CanPreview)
            End If
            Return _PreviewCommand
        End Get
    End Property

    Private Function CanPreview() As Boolean
        If Bill Is Nothing Then Return False
        If Bills Is Nothing Then Return False
        Dim index = Bills.IndexOf(Bill)
        ' Index 0 and a bill missing from the list (index -1) both disable stepping back.
        Return 0 < index
    End Function

    Private Sub Preview()
        If Bill Is Nothing Then Return
        If Bills Is Nothing Then Return
        Dim index = Bills.IndexOf(Bill)
        If index > 0 Then
            Bill = Bills(index - 1)
        End If
        ' Both navigation commands are re-evaluated here.
        PreviewCommand.RaiseCanExecuteChanged()
        NextCommand.RaiseCanExecuteChanged()
    End Sub

#End Region
#Region "印刷コマンド"

    Private _PrintCommand As ViewModelCommand
    Public Overloads ReadOnly Property PrintCommand() As ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then
                _PrintCommand = New ViewModelCommand(AddressOf Print)
            End If
            Return _PrintCommand
        End Get
    End Property

    Private Sub Print()
        ' Printing needs a current bill. Its Customer supplies the account and payment terms
        ' below.
        If Bill Is Nothing Then Return
        Dim currentWindow As Window = WindowHelper.GetCurrentWindow()
        Try
            ' The screen is hidden while the preview runs. Finally re-shows it as a modal dialog
            ' even if building or previewing the report throws.
            currentWindow.Hide()
            ' Sales and Total are summed directly from the lines, while the discount passed is the
            ' manual or derived DiscountPrice. IsHistory is always False here, whatever the
            ' IsHistory property holds.
            Dim supporter As BillReportSupporter = New BillReportSupporter() With {
                .AccountCode = Bill.Customer.AccountCode,
                .AccountId = Bill.Customer.AccountId,
                .BeginDate = BeginDate,
                .BestDiscount = DiscountPrice,
                .EndDate = EndDate,
                .IsHistory = False,
                .SubmitDate = SubmitDate,
                .CarryOver = Bill.CarryOver,
                .Sales = Orders.Sum(Function(billOrder) billOrder.Sales),
                .Total = Orders.Sum(Function(billOrder) billOrder.Total)
            }

            ' Balance figures come from the current bill, after any SetHeader adjustments made for
            ' the discount.
            supporter.PreviousAdjustment = Bill.PreviousAdjustment
            supporter.PreviousBalance = Bill.PreviousBalance
            supporter.PreviousReceipt = Bill.PreviousReceipt
            supporter.PresentBalance = Bill.PresentBalance
            supporter.PresentCharge = Bill.PresentCharge
            supporter.FooterNotes = FooterNotes
            supporter.FooterPrices = FooterPrices
            supporter.FooterTypes = FooterPriceTypes
            With supporter
                ' The planned payment date is derived from the period end date and the customer's
                ' closing day, payment site and payment day.
                .PayPlanDate = BillingCommon.GetPaymentDate(.EndDate, Bill.Customer.ClosingDay, Bill.Customer.PaymentSite, Bill.Customer.PaymentDay)
            End With

            Dim report As SectionReport
            ' IsAllDeliver selects the report that combines delivery note and bill. Both report
            ' types receive the same arguments.
            If IsAllDeliver Then
                report = New BillAllDeliverWpfReport(False, Biller, Bill.Customer, supporter) With {
                    .OperatorInfo = OperatorInfo}
            Else
                report = New BillWpfReport(False, Biller, Bill.Customer, supporter) With {
                    .OperatorInfo = OperatorInfo}
            End If

            ' The report is disposed when the preview returns.
            Using report
                report.DataSource = Orders
                ReportWindow.PrintPreview(report, "請求書印刷", OperatorInfo, False)
            End Using
        Finally
            currentWindow.ShowDialog()
        End Try
    End Sub

#End Region
#Region "メソッド"

    Public Sub Initialize()
    End Sub

    Private Function GetDisountPriceFormRate() As Decimal
        ' The discount is the total times the rate percent, rounded down. A total of 12345 at 5%
        ' gives 617.25, which becomes 617. Floor rounds a negative result further from zero.
        Return Math.Floor(GetTotalPrice() * _DiscountRate / 100)
    End Function

    Private Function GetTotalPrice() As Decimal
        Dim result As Decimal = 0
        If Orders.Any Then
            ' Each line adds Sales, Advance, Discount and Tax with their stored signs. An empty
            ' collection gives 0.
            result = Orders.Select(Function(billOrder) billOrder.Sales + billOrder.Advance + billOrder.Discount + billOrder.Tax).Sum
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds three parallel text columns, one row per amount: labels, amounts and notes. Nothing
    ''' is rebuilt when there are no lines, so the previous footer text remains.
    ''' </summary>
    Private Sub SetFooter()
        If Orders.Any Then
            Dim total = (Sales:=Orders.Sum(Function(billOrder) billOrder.Sales),
                Advance:=Orders.Sum(Function(billOrder) billOrder.Advance),
                Discount:=Orders.Sum(Function(billOrder) billOrder.Discount),
                Tax:=Orders.Sum(Function(billOrder) billOrder.Tax),
                Total:=Orders.Sum(Function(billOrder) billOrder.Sales + billOrder.Advance + billOrder.Discount + billOrder.Tax))

            Dim stringBuilderTypes As New StringBuilder
            Dim stringBuilderPrices As New StringBuilder
            Dim stringBuilderNotes As New StringBuilder
            ' The tax rate is looked up for the period end date, based on total sales.
            Dim taxInfo As Tax = Tax.Create(EndDate, total.Sales)

            If total.Sales <> 0 Then
                stringBuilderTypes.AppendLine("【売上合計】")
                stringBuilderPrices.AppendLine(total.Sales.ToString("c"))
                If SystemInfo.TaxType = TaxType.Inside Then
                    If SystemInfo.IsTaxInclusiveTotal Then
                        stringBuilderNotes.AppendLine()
                    Else
                        stringBuilderNotes.AppendLine($"内消費税{taxInfo.Rate:0}％ ({taxInfo.Inclusive:C})")
                    End If
                End If
            End If
            If SystemInfo.TaxType = TaxType.Outside Then
                ' With tax added on top, the summed line taxes are replaced by one tax on total
                ' sales. With lines taxed at 300 and a recalculated tax of 310, Total first drops
                ' by 300 and then rises by 310.
                total.Total -= total.Tax
                total.Tax = Tax.Calculate(total.Sales, taxInfo.Rate)
                total.Total += total.Tax
                If SystemInfo.IsVisibleTotalTaxOnFooter Then
                    stringBuilderTypes.AppendLine($"【消費税({taxInfo.Rate:0}％)】")
                    stringBuilderPrices.AppendLine(total.Tax.ToString("c"))
                End If
            End If
            If total.Advance <> 0 Then
                stringBuilderTypes.AppendLine("【立替合計】")
                stringBuilderPrices.AppendLine(total.Advance.ToString("c"))
                ' Blank note lines keep the notes column aligned with the label rows, so the
                ' inclusive-tax note lands beside the grand total.
                If (SystemInfo.TaxType = TaxType.Inside) AndAlso
                        SystemInfo.IsTaxInclusiveTotal Then
                    stringBuilderNotes.AppendLine()
                End If
            End If
            If total.Discount <> 0 Then
                stringBuilderTypes.AppendLine("【値　引】")
                stringBuilderPrices.AppendLine(total.Discount.ToString("c"))
                If (SystemInfo.TaxType = TaxType.Inside) AndAlso
                        SystemInfo.IsTaxInclusiveTotal Then
                    stringBuilderNotes.AppendLine()
                End If
            End If
            If total.Total <> 0 Then
                stringBuilderTypes.AppendLine("【合　計】")
                stringBuilderPrices.AppendLine(total.Total.ToString("c"))
                If (SystemInfo.TaxType = TaxType.Inside) AndAlso
                        SystemInfo.IsTaxInclusiveTotal Then
                    ' In the inclusive-total mode, the tax note uses the order's account date, or
                    ' now when it is missing. Order must be set here, or this line throws.
                    taxInfo = Tax.Create(Me.Order.AccountDate.GetValueOrDefault(DateTime.Now), total.Sales)
                    stringBuilderNotes.AppendLine($"内消費税{taxInfo.Rate:0}％ ({taxInfo.Inclusive:C})")
                End If
            End If
            ' Any discount appears negated, so 500 is shown as -500 in the currency format.
            If DiscountPrice <> 0 Then
                stringBuilderTypes.AppendLine("【出精値引】")
                stringBuilderPrices.AppendLine((DiscountPrice * -1).ToString("c"))
            End If
            ' The billed amount is the grand total minus DiscountPrice. A total of 11000 with a
            ' discount of 500 bills 10500.
            Dim billPrice = total.Total - DiscountPrice
            If (billPrice <> 0) Then
                stringBuilderTypes.AppendLine("【請求高】")
                stringBuilderPrices.AppendLine(billPrice.ToString("c"))
            End If
            ' Trim drops the trailing line break from each column, and any leading blank lines
            ' from the notes column.
            FooterPriceTypes = stringBuilderTypes.ToString.Trim
            FooterPrices = stringBuilderPrices.ToString.Trim
            FooterNotes = stringBuilderNotes.ToString.Trim
        End If
    End Sub

    Private Sub SetHeader()
        If Me.Bill IsNot Nothing Then
            If _OriginBill IsNot Nothing Then
                ' Charge and balance are always recomputed from the snapshot, so a discount of 0
                ' restores the original amounts.
                Me.Bill.PresentCharge = _OriginBill.PresentCharge - DiscountPrice
                Me.Bill.PresentBalance = _OriginBill.PresentBalance - DiscountPrice
            End If
        End If
    End Sub

    Private Sub SetPeriod()
        ' Only the calendar date is compared, so different times on the same day still give the
        ' single-date label. The weekday abbreviation follows the current culture.
        If _BeginDate.Date = _EndDate.Date Then
            Me.Period = "請求日 : " & _BeginDate.ToString("yyyy/MM/dd(ddd)")
        Else
            Me.Period = "請求期間 : " & _BeginDate.ToString("yyyy/MM/dd(ddd)") & " ～ " & _EndDate.ToString("yyyy/MM/dd(ddd)")
        End If
    End Sub

    ' Excel出力用
    Protected Overrides Sub SetTitle()
        ' The title carries the operator's division and name. It stays unchanged while no operator
        ' info is set.
        If Me._OperatorInfo IsNot Nothing Then
            MyBase.Title = $"請求明細 - [{Me._OperatorInfo.DivisionName} - {Me._OperatorInfo.OperatorName}]"
        End If
    End Sub

#End Region

End Class
