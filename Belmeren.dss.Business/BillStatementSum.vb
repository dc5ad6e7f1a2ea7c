' Totals a customer's billing-statement footer from the charge lines stored per slip, either for a
' date range or for an issued bill, and formats the footer as two parallel text columns. Each
' SetData overload clears state, runs one of the two summary queries through a GetTotalTable
' overload, copies the single grouped row into the fields and then calls Calculate. Calculate
' derives the running total, the amount charged, the footer row count and both footer strings.
' Setting BestDiscount reruns Calculate, so the class expects SetData first and any adjustment
' afterwards. The label and amount strings list their lines in the same order so they align line
' by line.
Imports MySql.Data.MySqlClient
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Database
Imports System.Text
Imports System.Reflection
Imports Belmeren.Tools.Utilities


Public NotInheritable Class BillStatementSum
#Region "Feild"
	''' <summary>
	''' Stored discount total, added to the running sum with its own sign in Calculate; it gets its
	''' own footer line when nonzero.
	''' </summary>
	Private m_discountTotal As Decimal = 0
	''' <summary>
	''' Sum of the two extra-charge price types. In Calculate it only adds a footer row; it is not
	''' part of the summed total and has no label or amount line.
	''' </summary>
	Private m_extraTotal As Decimal = 0
	''' <summary>
	''' Fixed at construction; used for the computed tax in the range SetData and printed in the tax
	''' label.
	''' </summary>
	Private ReadOnly _taxRate As Decimal

	''' <summary>
	''' Row count reported after Clear; Calculate always yields at least three, since it starts at
	''' two and adds one unconditionally.
	''' </summary>
	Public ReadOnly MinRowCount As Integer = 2   ' 最低行数

#End Region


#Region "Constractor"
	Public Sub New(ByVal [date] As DateTime)
		' The rate is taken once from the tax info for the given date, so later SetData calls on
		' the same instance reuse it even for other periods.
		Dim taxInfo As Tax = Tax.Create([date])
		_taxRate = taxInfo.Rate
	End Sub

#End Region


#Region "Get Property"
	Private _BestDiscount As Decimal
	''' <summary>
	''' Calculate subtracts this value from the sum, so a positive value lowers the charge and a
	''' negative one raises it. Every set recalculates totals and footer strings but leaves
	''' PresentChargeOriginal alone, so that keeps the charge from the last SetData.
	''' </summary>
	Public Property BestDiscount() As Decimal
		Get
			Return _BestDiscount
		End Get
		Set(ByVal value As Decimal)
			_BestDiscount = value
			Calculate()
		End Set
	End Property

	Private _PresentCharge As Decimal
	Public ReadOnly Property PresentCharge() As Decimal
		Get
			Return _PresentCharge
		End Get
	End Property

	''' <summary>
	''' Charge as computed at the end of SetData, before any later BestDiscount change.
	''' </summary>
	Private _PresentChargeOriginal As Decimal
	Public ReadOnly Property PresentChargeOriginal() As Decimal
		Get
			Return _PresentChargeOriginal
		End Get
	End Property

	Private _RowCount As Integer = MinRowCount
	Public ReadOnly Property RowCount() As Integer
		Get
			Return _RowCount
		End Get
	End Property

	Private _PriceAdvance As Decimal
	Public ReadOnly Property PriceAdvance() As Decimal
		Get
			Return _PriceAdvance
		End Get
	End Property

	Private _SalesTotal As Decimal
	Public ReadOnly Property PriceSales() As Decimal
		Get
			Return _SalesTotal
		End Get
	End Property

	Private _TaxTotal As Decimal
	Public ReadOnly Property PriceTax() As Decimal
		Get
			Return _TaxTotal
		End Get
	End Property

	Private _PresentSum As Decimal
	''' <summary>
	''' Sum of the sales, tax, advance and discount totals, before BestDiscount is applied.
	''' </summary>
	Public ReadOnly Property PriceTotal() As Decimal
		Get
			Return _PresentSum
		End Get
	End Property

	Private _SumPriceTypeString As String = ""
	Public ReadOnly Property SumPriceTypeString() As String
		Get
			Return _SumPriceTypeString
		End Get
	End Property

	Private _SumPricesString As String = ""
	Public ReadOnly Property SumPricesString() As String
		Get
			Return _SumPricesString
		End Get
	End Property

#End Region


#Region "Public Method"
	''' <summary>
	''' Rebuilds derived values from the stored totals and restarts _PresentSum from _SalesTotal, so
	''' repeated calls give the same result. Example: sales 10000, tax 1000, advance 500, discount
	''' -300, BestDiscount 200, extra 0 gives a sum of 11200, a charge of 11000 and a row count of
	''' 2+1+1+1+1+1 = 7.
	''' </summary>
	Private Sub Calculate()
		_RowCount = 2
		_PresentSum = _SalesTotal
		_RowCount += 1
		If m_extraTotal <> 0 Then _RowCount += 1
		_PresentSum += _TaxTotal
		If _TaxTotal <> 0 Then _RowCount += 1   ' 消費税
		_PresentSum += _PriceAdvance
		If _PriceAdvance <> 0 Then _RowCount += 1   ' 立替金額
		_PresentSum += m_discountTotal
		If m_discountTotal <> 0 Then _RowCount += 1   ' 値引
		' The charge is the sum minus BestDiscount; nothing else is subtracted.
		_PresentCharge = _PresentSum
		_PresentCharge -= _BestDiscount
		If _BestDiscount <> 0 Then _RowCount += 1   ' 出精値引き
		' Footer strings are rebuilt last because they read the fields set above.
		_SumPriceTypeString = SetFooterPriceTypeString()
		_SumPricesString = SetFooterPricesString()
	End Sub

	''' <summary>
	''' Resets every total to zero without calling Calculate, so the footer strings are empty and
	''' RowCount is MinRowCount rather than Calculate's minimum of three. The tax rate is kept.
	''' </summary>
	Public Sub Clear()
		_SalesTotal = 0
		m_extraTotal = 0
		_TaxTotal = 0
		_PriceAdvance = 0
		m_discountTotal = 0
		_BestDiscount = 0
		_PresentSum = 0
		_PresentCharge = 0
		_PresentChargeOriginal = 0
		_RowCount = MinRowCount
		_SumPriceTypeString = ""
		_SumPricesString = ""
	End Sub


	''' <summary>顧客別売上明細の集計クエリー</summary>
	Public Function GetDetailSumQuery(ByVal beginDate As DateTime, ByVal endDate As DateTime, ByVal accountCode As String, ByVal update As Boolean) As MySqlCommand
		' Builds the range query, which sums each charge type across one customer's qualifying
		' slips. A slip qualifies only if its type is in the listed set, its account date is in
		' the range, its payment method is one of the two listed ids, its status is fixed, it has
		' no parent and it is not deleted.
		Dim builder As New StringBuilder()
		DbModule.SetMethodAndDatabaseName(builder, MethodInfo.GetCurrentMethod)
		builder.AppendLine("select ")
		builder.AppendLine("	ddk.kokyaku_code as account_code, ")
		builder.AppendLine("	coalesce(SUM(DDR19.price), 0) as sales_total, ")
		' Two price types are added into the single extra total column.
		builder.AppendLine("	coalesce(SUM(DDR15.price), 0) + coalesce(SUM(DDR16.price), 0) as extra_total, ")
		builder.AppendLine("	coalesce(SUM(DDR29.price), 0) as advance_total, ")
		builder.AppendLine("	coalesce(SUM(DDR41.price), 0) as tax_total, ")
		builder.AppendLine("	coalesce(SUM(DDR42.price), 0) as discount_total ")
		builder.AppendLine("from d_denpyou_kokyaku as ddk ")
		builder.AppendLine("-- 伝票")
		builder.AppendLine("inner join d_denpyou as DD ")
		builder.AppendLine("	on  DD.denpyou_shubetsu_id in ")
		builder.AppendLine("	    (100, 110, 111, 120, 121, 130, 150) ")
		builder.AppendLine("	and DD.id = ddk.denpyou_id ")
		builder.AppendLine("	and ddk.order_no = -9999 ")
		builder.AppendLine("	and DD.account_date between @begin_date and @end_date")
		builder.AppendLine("	and DD.shiharai_houhou_id in (2, 3) ") ' 売掛
		builder.AppendLine("	and DD.denpyou_status = @fixed ")
		builder.AppendLine("	and DD.parent_id <= 0 ")
		builder.AppendLine("	and DD.sakujo_flg = 0 ")
		builder.AppendLine("-- 伝票料金 [19]売上小計(非課税)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR19 ")
		builder.AppendLine("	on DD.id = DDR19.denpyou_id ")
		builder.AppendLine("	and DDR19.ryoukin_kubun_id = @sales_total ")
		builder.AppendLine("-- 伝票料金 [15]常駐便超過料金(時間)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR15 ")
		builder.AppendLine("	on DD.id = DDR15.denpyou_id ")
		builder.AppendLine("	and DDR15.ryoukin_kubun_id = @extra_time ")
		builder.AppendLine("-- 伝票料金 [16]常駐便超過料金(距離)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR16 ")
		builder.AppendLine("	on DD.id = DDR16.denpyou_id ")
		builder.AppendLine("	and DDR16.ryoukin_kubun_id = @extra_distance ")
		builder.AppendLine("-- 伝票料金 [29]立替小計(非課税)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR29 ")
		builder.AppendLine("	on DD.id = DDR29.denpyou_id ")
		builder.AppendLine("	and DDR29.ryoukin_kubun_id = @advance_subtotal ")
		builder.AppendLine("-- 伝票料金 [41]消費税")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR41 ")
		builder.AppendLine("	on DD.id = DDR41.denpyou_id ")
		builder.AppendLine("	and DDR41.ryoukin_kubun_id = @sales_tax ")
		builder.AppendLine("-- 伝票料金 [42]値引")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR42 ")
		builder.AppendLine("	on DD.id = DDR42.denpyou_id ")
		builder.AppendLine("	and DDR42.ryoukin_kubun_id = @discount ")
		builder.AppendLine("-- 荷届先")
		builder.AppendLine("-- 顧客コード")
		builder.AppendLine("-- 請求データなし")
		' Filtering on one customer code and grouping by it yields at most one row, which SetData
		' reads as Rows(0).
		builder.AppendLine("where ddk.kokyaku_code = @client_code ")
		' Unless update is set, slips already linked to a non-deleted bill are left out; with
		' update, already-billed slips are summed again.
		If Not update Then
			builder.AppendLine("and not exists ( ")
			builder.AppendLine("	select * from ")
			builder.AppendLine("		d_seikyuu_to_denpyou as DSD ")
			builder.AppendLine("		inner join d_seikyuu as DS ")
			builder.AppendLine("			on DSD.seikyuu_id = DS.id ")
			builder.AppendLine("			and DS.sakujo_flg = 0 ")
			builder.AppendLine("	where DD.id = DSD.denpyou_id ")
			builder.AppendLine(") ")
		End If
		builder.AppendLine("group by ddk.kokyaku_code ")

		' Price-type ids and the status go in as parameters, while the slip-type and
		' payment-method lists above are written into the SQL text.
		Dim command As New MySqlCommand(builder.ToString)
		command.Parameters.AddWithValue("@fixed", SlipStatus.Fixed)
		command.Parameters.AddWithValue("@sales_total", PriceTypes.SalesSubtotalTF)
		command.Parameters.AddWithValue("@extra_time", PriceTypes.CharterExtraTime)
		command.Parameters.AddWithValue("@extra_distance", PriceTypes.CharterExtraDistance)
		command.Parameters.AddWithValue("@advance_subtotal", PriceTypes.AdvanceSubtotalTF)
		command.Parameters.AddWithValue("@sales_tax", PriceTypes.SalesTax)
		command.Parameters.AddWithValue("@discount", PriceTypes.Discount)
		command.Parameters.AddWithValue("@begin_date", beginDate)
		command.Parameters.AddWithValue("@end_date", endDate)
		command.Parameters.AddWithValue("@client_code", accountCode)

		Return command
	End Function

	Public Function GetHistoryDetailSumQuery(ByVal billId As Integer) As MySqlCommand
		' Builds the issued-bill query. Slips come only through the bill's link table, so no date,
		' status or deleted filter applies to them, only the type set and the parent check.
		Dim builder As New StringBuilder()
		DbModule.SetMethodAndDatabaseName(builder, MethodInfo.GetCurrentMethod)
		builder.AppendLine("select ")
		builder.AppendLine("	MK.kokyaku_code as account_code, ")
		builder.AppendLine("	coalesce(sum(DDR19.price), 0) as sales_total, ")
		builder.AppendLine("	coalesce(sum(DDR15.price), 0) + coalesce(SUM(DDR16.price), 0) as extra_total, ")
		builder.AppendLine("	coalesce(sum(DDR29.price), 0) as advance_total, ")
		' When the joined bill detail row has a tax value, it replaces the summed slip tax;
		' coalesce falls back to the sum, then to zero.
		builder.AppendLine("	coalesce(dsd.tax, sum(DDR41.price), 0) as tax_total, ")
		builder.AppendLine("	coalesce(sum(DDR42.price), 0) as discount_total ")
		builder.AppendLine("from m_kokyaku as MK ")
		builder.AppendLine("-- 請求")
		builder.AppendLine("inner join d_seikyuu as DS ")
		' A bill id with no match gives no rows, which SetData treats as all zeros.
		builder.AppendLine("	on DS.id = @seikyuu_id ")
		builder.AppendLine("	    and MK.kokyaku_code = DS.account_code ")
		builder.AppendLine("-- 請求to伝票")
		builder.AppendLine("inner join d_seikyuu_to_denpyou as DSTD ")
		builder.AppendLine("	on DS.id = DSTD.seikyuu_id ")
		builder.AppendLine("-- 請求明細")
		builder.AppendLine("left join d_seikyuu_detail as dsd ")
		builder.AppendLine("	on DS.id = dsd.id ")
		builder.AppendLine("-- 伝票")
		builder.AppendLine("inner join d_denpyou as DD ")
		builder.AppendLine("	on DSTD.denpyou_id = DD.id ")
		builder.AppendLine("	    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
		builder.AppendLine("	    and DD.parent_id <= 0 ")
		builder.AppendLine("-- 伝票料金 [19]売上小計(非課税)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR19 ")
		builder.AppendLine("	on DD.id = DDR19.denpyou_id ")
		builder.AppendLine("	    and DDR19.ryoukin_kubun_id = @sales_total ")
		builder.AppendLine("-- 伝票料金 [15]常駐便超過料金(時間)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR15 ")
		builder.AppendLine("	on DD.id = DDR15.denpyou_id ")
		builder.AppendLine("	    and DDR15.ryoukin_kubun_id = @extra_time ")
		builder.AppendLine("-- 伝票料金 [16]常駐便超過料金(距離)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR16 ")
		builder.AppendLine("	on DD.id = DDR16.denpyou_id ")
		builder.AppendLine("	    and DDR16.ryoukin_kubun_id = @extra_distance ")
		builder.AppendLine("-- 伝票料金 [29]立替小計(非課税)")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR29 ")
		builder.AppendLine("	on DD.id = DDR29.denpyou_id ")
		builder.AppendLine("	    and DDR29.ryoukin_kubun_id = @advance_subtotal ")
		builder.AppendLine("-- 伝票料金 [41]消費税")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR41 ")
		builder.AppendLine("	on DD.id = DDR41.denpyou_id ")
		builder.AppendLine("	    and DDR41.ryoukin_kubun_id = @sales_tax ")
		builder.AppendLine("-- 伝票料金 [42]値引")
		builder.AppendLine("left join d_denpyou_ryoukin as DDR42 ")
		builder.AppendLine("	on DD.id = DDR42.denpyou_id ")
		builder.AppendLine("	    and DDR42.ryoukin_kubun_id = @discount ")
		builder.AppendLine("group by ")
		builder.AppendLine("	MK.kokyaku_code; ")

		Dim command As New MySqlCommand(builder.ToString)
		command.Parameters.AddWithValue("@sales_total", PriceTypes.SalesSubtotalTF)
		command.Parameters.AddWithValue("@extra_time", PriceTypes.CharterExtraTime)
		command.Parameters.AddWithValue("@extra_distance", PriceTypes.CharterExtraDistance)
		command.Parameters.AddWithValue("@advance_subtotal", PriceTypes.AdvanceSubtotalTF)
		command.Parameters.AddWithValue("@sales_tax", PriceTypes.SalesTax)
		command.Parameters.AddWithValue("@discount", PriceTypes.Discount)
		command.Parameters.AddWithValue("@seikyuu_id", billId)
		Return command
	End Function

	Private Function GetTotalTable(ByVal accountCode As String, ByVal beginDate As DateTime, ByVal endDate As DateTime, ByVal update As Boolean) As DataTable
		Dim table As DataTable = Nothing
		' The start is cut to its date part and the end goes through DateEnd before binding; both
		' Using blocks dispose the command and the facade once the table is read.
		Using command As MySqlCommand = GetDetailSumQuery(beginDate.Date, endDate.DateEnd, accountCode, update)
			Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				table = facade.GetDataTable(command)
			End Using
		End Using
		Return table
	End Function


	Private Function GetTotalTable(ByVal billId As Integer) As DataTable
		Dim table As DataTable = Nothing
		Using command As MySqlCommand = GetHistoryDetailSumQuery(billId)
			Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				table = facade.GetDataTable(command)
			End Using
		End Using
		Return table
	End Function

	''' <summary>請求書印刷集計データをセットする</summary>
	Public Sub SetData(ByVal accountCode As String, ByVal beginDate As DateTime, ByVal endDate As DateTime, ByVal update As Boolean)
		' Clear also zeroes BestDiscount, so any adjustment must be set after this call.
		Clear()

		Using table As DataTable = GetTotalTable(accountCode, beginDate, endDate, update)
			If table.Rows.Count > 0 Then
				Dim row As DataRow = table.Rows(0)

				_SalesTotal = row.ToDecimal("sales_total")
				' Overwritten after Calculate below.
				_PresentChargeOriginal = row.ToDecimal("sales_total")
				' Calculate restarts the sum from _SalesTotal, so this assignment does not change
				' the result.
				_PresentSum = row.ToDecimal("sales_total")

				m_extraTotal = row.ToDecimal("extra_total")
				_PriceAdvance = row.ToDecimal("advance_total")
				' The tax_total column is not read here. Tax is computed from the sales total and
				' the constructor's rate only when the tax type is Fractional; otherwise it stays
				' at the zero left by Clear and no tax line appears.
				If SystemInfo.TaxType = TaxType.Fractional Then
					_TaxTotal = Tax.Calculate(_SalesTotal, _taxRate) ' 端数処理の設定が端数処理の場合だけ計算
				End If
				m_discountTotal = row.ToDecimal("discount_total")

			Else
				' These zeros repeat what Clear already set.
				_SalesTotal = 0
				_PresentChargeOriginal = 0
				_PresentSum = 0
				m_extraTotal = 0
				_PriceAdvance = 0
				_TaxTotal = 0
				m_discountTotal = 0
			End If
		End Using
		Calculate()
		' BestDiscount is zero after Clear, so the original charge equals the summed total here.
		_PresentChargeOriginal = _PresentCharge
	End Sub

	''' <summary>請求履歴印刷集計データをセットする</summary>
	Public Sub SetData(ByVal billId As Integer, ByVal bestDiscount As Decimal)
		Clear()

		Using table As DataTable = GetTotalTable(billId)
			If table.Rows.Count > 0 Then
				Dim row As DataRow = table.Rows(0)

				_SalesTotal = row.ToDecimal("sales_total")
				_PresentChargeOriginal = row.ToDecimal("sales_total")

				m_extraTotal = row.ToDecimal("extra_total")
				_PriceAdvance = row.ToDecimal("advance_total")
				' Tax comes from the query, which prefers the bill detail's stored tax.
				_TaxTotal = row.ToDecimal("tax_total")
				m_discountTotal = row.ToDecimal("discount_total")

				' The passed discount is negated before storing. For example, 500 becomes -500, so
				' Calculate adds 500 to the charge, the label shows the adjustment wording because
				' the value is negative, and the amounts column prints 500.
				_BestDiscount = bestDiscount * -1
			Else
				_SalesTotal = 0
				_PresentChargeOriginal = 0

				m_extraTotal = 0
				_PriceAdvance = 0
				_TaxTotal = 0
				m_discountTotal = 0

				_BestDiscount = 0
			End If
		End Using

		Calculate()
		' Unlike the range overload, this original charge already includes the negated discount.
		_PresentChargeOriginal = _PresentCharge
	End Sub
	''' <summary>
	''' Labels follow the same order and conditions as the amounts in SetFooterPricesString, one per
	''' CrLf-separated line, so a condition changed in one must change in the other.
	''' </summary>
	Private Function SetFooterPriceTypeString() As String
		Dim num As String = "【売 上 合 計】"
		If (SystemInfo.IsVisibleTotalTaxOnFooter AndAlso Me._TaxTotal <> 0) Then
			' The rate is formatted with no decimal places inside the tax label.
			num = ((num & ControlChars.CrLf) & String.Format("【消費税({0:0}％)】", Me._taxRate))
		End If
		If (Me._PriceAdvance <> 0) Then
			num = num & ControlChars.CrLf & "【立 替 合 計】"
		End If

		If Me.m_discountTotal <> 0 Then
			num = num & ControlChars.CrLf & "【値　 　　引】"
		End If
		num = num & ControlChars.CrLf

		num = num & "【合　 　　計】"
		' The sign picks the label. A negative value, as the bill overload stores, shows the
		' adjustment label, a positive value shows the special-discount label, and zero adds no
		' line.
		If Me._BestDiscount < 0 Then
			num = num & (ControlChars.CrLf + "【調  整  額】")
		ElseIf Me._BestDiscount > 0 Then
			num = num & (ControlChars.CrLf + "【出 精 値 引】")
		End If

		' When IsWithCorporation is set, the final charge line is left out here and in the amounts
		' column.
		If Not SystemInfo.IsWithCorporation Then
			num = num & (ControlChars.CrLf + "【請  求  高】")
		End If
		Return num
	End Function

	''' <summary>内消費税用税抜合計</summary>
	Public Function SetFooterTaxInclusivTotal(ByVal strTax As String) As String
		Dim num As String = ""
		If (SystemInfo.IsVisibleTotalTaxOnFooter AndAlso Me._TaxTotal <> 0) Then
			num = num & ControlChars.CrLf
		End If
		If (Me._PriceAdvance <> 0) Then
			num = num & ControlChars.CrLf
		End If
		If (Me.m_discountTotal <> 0) Then
			num = num & ControlChars.CrLf
		End If
		Return num & ControlChars.CrLf & strTax
	End Function


	Private Function SetFooterPricesString() As String
		' Amounts use the current culture's currency format.
		Dim num As String = Me._SalesTotal.ToString("C")
		If (SystemInfo.IsVisibleTotalTaxOnFooter AndAlso Me._TaxTotal <> 0) Then
			num = num & ControlChars.CrLf & Me._TaxTotal.ToString("C")
		End If
		If (Me._PriceAdvance <> 0) Then
			num = num & ControlChars.CrLf & Me._PriceAdvance.ToString("C")
		End If
		If (Me.m_discountTotal <> 0) Then
			num = num & ControlChars.CrLf & Me.m_discountTotal.ToString("C")
		End If
		num = num & ControlChars.CrLf & Me._PresentSum.ToString("C")

		If Me._BestDiscount <> 0 Then
			' BestDiscount is printed negated, so a bill discount passed as 500 and stored as -500
			' shows as 500.
			num = num & ControlChars.CrLf & (Me._BestDiscount * -1).ToString("C")
		End If
		If Not SystemInfo.IsWithCorporation Then
			num = num & ControlChars.CrLf & Me._PresentCharge.ToString("C")
		End If
		Return num
	End Function

#End Region
End Class
