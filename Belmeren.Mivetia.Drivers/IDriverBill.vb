' Defines the contract for a driver bill. It covers the identity and period (driver, group,
' account group, begin/end and submit dates), status flags such as issued, paid, history and
' checked, and the monetary breakdown. That breakdown includes contract and sales subtotals,
' allowances, discounts, deductions, tax and totals. Several amounts are read-only, so
' implementers compute them rather than accept assignment.
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Common

Public Interface IDriverBill
	Property AccountGroup() As String

	Property BillId() As Integer

	Property DriverId() As Integer

	Property DriverType() As DriverType

	Property BeginDate() As Date

	Property EndDate() As Date
	
	Property GroupId() As Integer
	
	Property IsChecked() As Boolean
	
	Property IsHistory() As Boolean
	
	Property IsIssued() As Boolean
	
	Property IsPaid() As Boolean
	
	Property IsTaxInclude() As Boolean
	
	Property Memo() As String
	
	Property SubmitDate() As Date
	
	Property AgreedDiscount() As Decimal
	
	Property AgreedPercent() As Decimal
	
	''' <summary>
	''' Read-only: the implementer derives it; callers cannot set it.
	''' </summary>
	ReadOnly Property AgreedTotal() As Decimal
	
	Property Allowance1() As Decimal
	
	Property Allowance2() As Decimal
	
	Property ContractBase() As Decimal
	
	Property ContractSubtotal() As Decimal
	
	ReadOnly Property Extra1() As Decimal
	
	ReadOnly Property Extra2() As Decimal
	
	ReadOnly Property Extra3() As Decimal
	
	ReadOnly Property Extra4() As Decimal
	
	ReadOnly Property SalesSubtotal() As Decimal
	
	Property Deduction() As Decimal
	
	Property Discount1() As Decimal
	
	Property Discount2() As Decimal
	
	Property Discount3() As Decimal
	
	Property Discount4() As Decimal
	
	''' <summary>
	''' Each allowance collection is paired with a settable total. Keeping the total in line with
	''' the collection is left to the implementer.
	''' </summary>
	Property AdvanceAllowances() As IEnumerable(Of BillAllowance)
	
	Property AdvanceAllowanceTotal() As Decimal
	
	Property OriginAllowances() As IEnumerable(Of BillAllowance)
	
	Property SalesAllowances() As IEnumerable(Of BillAllowance)
	
	Property SalesAllowanceTotal() As Decimal
	
	Property Adjustment() As Decimal
	
	Property Advance() As Decimal
	
	ReadOnly Property AdvanceSubtotal() As Decimal
	
	Property ExtraSubtotal() As Decimal
	
	Property SalesTax() As Decimal
	
	Property SubTotal() As Decimal
	
	Property TaxRate() As Decimal
	
	Property Total() As Decimal
	
#Region "メソッド"
	''' <summary>
	''' The list keeps insertion order, so callers can show each label-and-value pair in the order
	''' the implementer adds them.
	''' </summary>
	Function GetSummaries() As List(Of KeyValuePair(Of String, Object))

#End Region

End Interface
