' Builds parameterized MySQL select statements that search the customer master m_kokyaku, runs
' them, and turns the result rows into Customer objects. The search criteria come from the
' Customer passed to the constructor and from the CustomerCode, GroupCode, HasAddress, HasName and
' IsBilled properties. Each query-building GetCustomerList overload clears two shared
' StringBuilders and appends the select list and joins to _query. The SetCondition methods collect
' filter fragments, each starting with "and", in _where, and SetWhereString merges them into one
' where clause before the order by and the optional limit. GetDataTable executes a command through
' MySqlFacade, GetCollection maps the rows, and SetLimit warns the user and trims a table to 1000
' rows. The 1001-row limit lets SetLimit tell that more than 1000 rows matched.
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

''' <summary>
''' 顧客検索クラス
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CustomerSearcher
	''' <summary>
	''' Holds the search criteria; the list builders read its fields, and a search by customer code
	''' or company code clears its Telephone.
	''' </summary>
	Private ReadOnly _customer As Customer
	''' <summary>
	''' Statement text; every query-building GetCustomerList call reuses it and empties it at the
	''' start.
	''' </summary>
	Private ReadOnly _query As New StringBuilder
	''' <summary>
	''' Filter fragments, each beginning with "and"; SetWhereString strips the first fragment's
	''' "and" when it moves them into _query.
	''' </summary>
	Private ReadOnly _where As New StringBuilder

	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <param name="customer"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal customer As Customer)
		_customer = customer
	End Sub

	''' <summary>顧客コード</summary>
	Public Property CustomerCode As String

	''' <summary>会社コード</summary>
	Public Property GroupCode As String

	''' <summary>住所を持っている</summary>
	Public Property HasAddress As Boolean

	''' <summary>名称を持っている</summary>
	Public Property HasName As Boolean

	''' <summary>請求済</summary>
	''' <remarks>
	''' stop_at, sampleは未請求を抽出したいため。
	''' </remarks>
	Public Property IsBilled As Boolean

	''' <summary>
	''' 単独検索用 GetCustomerメソッド
	''' </summary>
	''' <param name="row"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetCustomer(ByVal row As DataRow) As Customer
		' Maps one result row of GetCustomerList into a Customer, using only a subset of the
		' columns (no account, payment, mail or kubun fields). The query coalesces kakutei_flg to
		' 1, so CBool never receives DBNull for it.
		Dim customer As New Customer
		customer.Id = row.ToInt32("id")
		customer.AccountId = row.ToInt32("account_id")
		customer.Code = row("kokyaku_code").ToString()
		customer.CompanyCode = row("kaisha_code").ToString()
		customer.Name = row("kokyaku_mei").ToString()
		customer.Kana = row("kokyaku_mei_kana").ToString()
		customer.Zipcode = row("yuubin_bangou").ToString()
		customer.PrefectureId = row.ToInt32("ken_id")
		customer.Address = row("juusho2").ToString()
		customer.SubAddress = row("juusho3").ToString()
		customer.Branch = row("shiten_mei").ToString()
		customer.Post = row("busho_mei").ToString()
		customer.Person = row("tantousha_mei").ToString()
		customer.Telephone = row("tel").ToString()
		customer.Note = row("bikou").ToString()
		customer.Fixed = CBool(row("kakutei_flg"))
		customer.DefaultPatternId = row.ToInt32("default_pattern_id")
		customer.HistorySearchBeginDate = row.ToNullableDateTime("history_search_begin_date")
		customer.IsSeal = row.ToBool("is_seal")
		' Clears the code criteria so that the next GetCustomerList on this instance searches by
		' the Customer fields instead of by code.
		Me.CustomerCode = Nothing
		Me.GroupCode = Nothing
		Return customer
	End Function

	''' <summary>
	''' MySqlCommand取得メソッド
	''' </summary>
	''' <param name="customerType"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetCustomerList(ByVal customerType As CustomerType) As MySqlCommand
		' Converts the enum into the bit mask that the Integer overload expects; an unlisted value
		' leaves 0.
		Dim kind As Integer = 0

		Select Case customerType
			Case CustomerType.Client
				kind = 1
			Case CustomerType.Receipt
				kind = 2
			Case CustomerType.Deliver
				kind = 4
			Case CustomerType.StopAt
				kind = 8
			Case CustomerType.Account
				kind = 16
			Case CustomerType.All
				' 31 is 1+2+4+8+16, so every single-type bit is set.
				kind = 31
		End Select
		Return GetCustomerList(kind)
	End Function

	''' <summary>
	''' MySqlCommand取得メソッド
	''' </summary>
	''' <param name="customerType"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetCustomerList(ByVal customerType As Integer) As MySqlCommand
		'初期化
		_query.Length = 0
		' Both builders must be emptied first because the instance keeps them between calls;
		' otherwise fragments from the previous search would be appended again.
		_where.Length = 0

		SetMethodAndDatabaseName(_query, MethodInfo.GetCurrentMethod)
		_query.AppendLine("select ")
		_query.AppendLine("	MK.id, ")
		_query.AppendLine("   -- 2013/12/27 改行のサニタイジング処理を追加 ")
		_query.AppendLine("	coalesce( MK.account_id, MK.id ) as account_id, ")
		_query.AppendLine("	coalesce( MK.kokyaku_code, '' ) as kokyaku_code, ")
		_query.AppendLine("	coalesce( MK.kaisha_code, '' ) as kaisha_code, ")
		_query.AppendLine("	coalesce( r.operator_mei, '' ) as regist_mei, ")
		_query.AppendLine("	coalesce( u.operator_mei, '' ) as update_mei, ")
		' Each is_* column is a literal 1 or 0 taken from one bit of customerType, so it is the
		' same for every row; for example, customerType 4 gives is_deliver 1 and the other four 0.
		_query.AppendLine(String.Format("	{0} as is_client, ", (If((customerType And 1) = 1, 1, 0))))
		_query.AppendLine(String.Format("	{0} as is_receipt, ", (If((customerType And 2) = 2, 1, 0))))
		_query.AppendLine(String.Format("	{0} as is_deliver, ", (If((customerType And 4) = 4, 1, 0))))
		_query.AppendLine(String.Format("	{0} as is_stopat, ", (If((customerType And 8) = 8, 1, 0))))
		_query.AppendLine(String.Format("	{0} as is_account, ", (If((customerType And 16) = 16, 1, 0))))
		' CR-LF pairs are removed from these text columns; a lone CR or LF is kept.
		_query.AppendLine("	replace( coalesce( MK.kokyaku_mei, '' ), '\r\n', '') as kokyaku_mei, ")
		_query.AppendLine("	replace( coalesce( MK.kokyaku_mei_kana, '' ), '\r\n', '') as kokyaku_mei_kana, ")
		_query.AppendLine(" coalesce( MK.yuubin_bangou, '' ) as yuubin_bangou, ")
		_query.AppendLine("	coalesce( ken.sub_id, 12 ) as ken_id, ")
		_query.AppendLine("	coalesce( ken.value, '' ) as juusho1, ")
		_query.AppendLine("	replace( concat( ")
		_query.AppendLine("	    coalesce( MK.juusho2, '' ), ")
		' concat with a NULL juusho3 yields NULL, so coalesce also drops the separating space: 'A'
		' with NULL gives 'A', and 'A' with 'B' gives 'A B'.
		_query.AppendLine("	    coalesce( concat( ' ', MK.juusho3 ), '' ) ")
		_query.AppendLine("	), '\r\n', '') as juusho, ")
		_query.AppendLine("	replace( coalesce( MK.juusho2, '' ), '\r\n', '') as juusho2, ")
		_query.AppendLine("	replace( coalesce( MK.juusho3, '' ), '\r\n', '') as juusho3, ")
		_query.AppendLine("	replace( coalesce( MK.shiten_mei, '' ), '\r\n', '') as shiten_mei, ")
		_query.AppendLine("	replace( coalesce( MK.busho_mei, '' ), '\r\n', '') as busho_mei, ")
		_query.AppendLine("	coalesce( MK.tantousha_mei, '' ) as tantousha_mei, ")
		_query.AppendLine("	coalesce((select tel from m_kokyaku_tel mkts ")
		_query.AppendLine("       where MK.kokyaku_code = mkts.kokyaku_code ")
		' A code or company-code search ignores the telephone criterion, and clearing it here
		' keeps the tel subquery below consistent with the parameters bound later.
		If Not String.IsNullOrEmpty(Me.CustomerCode) OrElse Not String.IsNullOrEmpty(Me.GroupCode) Then
			_customer.Telephone = ""
		End If
		' Without a telephone criterion, the tel column shows the customer's number with
		' kokyaku_tel_id 1. With one, it shows the first number beginning with the entered digits,
		' which matches the exists filter of SetConditionTelephone.
		If String.IsNullOrEmpty(_customer.Telephone) Then
			_query.AppendLine("       and mkts.kokyaku_tel_id = 1), '') as tel, ")
		Else
			_query.AppendLine("       and mkts.tel LIKE concat(@tel,'%') LIMIT 1), '') as tel, ")
		End If
		_query.AppendLine("	coalesce( MK.fax, '' ) as fax, ")
		_query.AppendLine("	coalesce( mkm.mail_address, '' ) as mail_address, ")
		_query.AppendLine("	coalesce( MK.bikou, '' ) as bikou, ")
		_query.AppendLine("	coalesce( MK.regist_date, now() ) as regist_date, ")
		_query.AppendLine("	coalesce( MK.update_date, now() ) as update_date, ")
		_query.AppendLine("	date(MK.history_search_begin_date) as history_search_begin_date, ")
		_query.AppendLine("	coalesce( MK.kakutei_flg, 1 ) as kakutei_flg, ")
		_query.AppendLine("	COALESCE(tels.all_tel, '') AS all_tel, ")
		_query.AppendLine("	COALESCE(mails.all_address, '') AS all_address, ")
		_query.AppendLine("	coalesce( MKA.kokyaku_code, '' ) as account_code, ")
		_query.AppendLine("	coalesce( MKA.kokyaku_mei, '' ) as account_mei, ")
		_query.AppendLine("	coalesce( MKA.tantousha_mei, '' ) as account_person, ")
		_query.AppendLine("   coalesce( MK.default_pattern_id, 0 ) as default_pattern_id, ")
		_query.AppendLine("	coalesce( MK.shiharai_houhou_id, 1 ) as pay_way, ")
		_query.AppendLine("	coalesce( PAY.value, '現金' ) as pay_type, ")
		_query.AppendLine("	MK.is_seal as is_seal, ")
		_query.AppendLine("	coalesce( MK.eigyou_tantou_mei, '' ) as sales, ")
		_query.AppendLine("	coalesce( MK.memo, '' ) as memo, ")
		_query.AppendLine("	coalesce( MK.shuuryou_houkoku_umu_flg, 0) as shuuryou_houkoku ")
		_query.AppendLine()

		_query.AppendLine("from ")
		_query.AppendLine("	m_kokyaku MK ")
		' This is an inner join, so a customer whose juusho1_id has no matching item row, or whose
		' sakujo_flg is not 0, is dropped rather than shown with blanks.
		_query.AppendLine("	inner join item ken ")
		_query.AppendLine("		on  MK.juusho1_id = ken.sub_id ")
		_query.AppendLine("		and ken.id = 24 and MK.sakujo_flg = 0 ")
		' Keeps only customers that have at least one m_kokyaku_kubun row whose id is in the list
		' QueryInListMaker builds from customerType.
		_query.AppendLine("     and exists (select 1 from m_kokyaku_kubun kbn where kbn.kokyaku_code = MK.kokyaku_code")
		_query.AppendLine(String.Format("        and kbn.kokyaku_kubun_id in ({0})) ", QueryInListMaker.FromBitFlagToSequentialList(customerType)))

		' INNER JOIN drops customers that have no m_kokyaku_tel row at all; LEFT JOIN keeps them
		' with all_tel ''.
		If SystemInfo.IsNarrowSearchCustomerTelephone Then
			_query.AppendLine(" INNER JOIN ( ")
		Else
			_query.AppendLine(" LEFT JOIN ( ")
		End If
		' all_tel joins the customer's distinct numbers with single spaces; GetCollection splits
		' it back on ' '.
		_query.AppendLine("   SELECT kokyaku_code, GROUP_CONCAT(DISTINCT tel SEPARATOR ' ') AS all_tel  ")
		_query.AppendLine("   FROM m_kokyaku_tel  ")
		_query.AppendLine("   GROUP BY kokyaku_code ")
		_query.AppendLine(" ) AS tels ON MK.kokyaku_code = tels.kokyaku_code ")
		_query.AppendLine()

		' These fragments go into _where, so they become part of the where clause that
		' SetWhereString emits.
		If Me.HasAddress Then
			_where.AppendLine("		and MK.juusho2 is not null and MK.juusho2 != '' ")
		End If
		If Me.HasName Then
			_where.AppendLine("		and MK.kokyaku_mei is not null and MK.kokyaku_mei != '' ")
		End If
		' When the fixed-customer setting is on, every search here is limited to kakutei_flg 1.
		If SystemInfo.IsFixedCustomer Then
			_where.AppendLine("		and MK.kakutei_flg  = 1 ")
		End If
		_query.AppendLine()
		'検索条件が何も入っていない時
		If String.IsNullOrEmpty(Me.CustomerCode) AndAlso String.IsNullOrEmpty(Me.GroupCode) AndAlso String.IsNullOrEmpty(_customer.Address) _
		   AndAlso String.IsNullOrEmpty(_customer.SubAddress) _
		   AndAlso String.IsNullOrEmpty(_customer.Name) AndAlso String.IsNullOrEmpty(_customer.Kana) AndAlso String.IsNullOrEmpty(_customer.Branch) _
		   AndAlso String.IsNullOrEmpty(_customer.Post) AndAlso String.IsNullOrEmpty(_customer.Person) AndAlso String.IsNullOrEmpty(_customer.Telephone) _
		   AndAlso String.IsNullOrEmpty(_customer.Note) Then
			' With no text criterion at all, the search is narrowed to the prefecture in
			' _customer.PrefectureId through @ken_id. When that id is above 0,
			' SetConditionPrefectureId also adds the same test with @prefectures, which is bound
			' to the same value.
			_where.AppendLine("		and ken.sub_id = @ken_id")
		End If

		' These are left joins, so a missing registering or updating operator gives '' instead of
		' dropping the customer.
		_query.AppendLine("	left join m_operator r ")
		_query.AppendLine("		on MK.regist_operator_id = r.id ")
		_query.AppendLine("	left join m_operator u ")
		_query.AppendLine("		on MK.update_operator_id = u.id ")
		_query.AppendLine("	left join item PAY ")
		_query.AppendLine("		on  MK.shiharai_houhou_id = PAY.sub_id ")
		_query.AppendLine("		and PAY.id = 17 ")
		_query.AppendLine("	left join m_kokyaku MKA ")
		_query.AppendLine("		on  MK.account_id = MKA.id ")

		' デフォルトメールアドレスをM_KOKYAKU_MAILに統合した為、
		' メールアドレス項目の選択時は顧客マスターではなく、M_KOKYAKU_MAILを参照するように変更する。（2024/08/26）
		_query.AppendLine(" LEFT JOIN ( ")
		' all_address holds every distinct address of the customer joined with spaces, while
		' mail_address comes only from the mkm join below.
		_query.AppendLine("   SELECT kokyaku_code, GROUP_CONCAT(DISTINCT mail_address SEPARATOR ' ') AS all_address  ")
		_query.AppendLine("   FROM m_kokyaku_mail  ")
		_query.AppendLine("   GROUP BY kokyaku_code ")
		_query.AppendLine(" ) AS mails ON MK.kokyaku_code = mails.kokyaku_code  ")

		_query.AppendLine(" LEFT JOIN ( ")
		_query.AppendLine("     SELECT m1.kokyaku_code, m1.mail_address ")
		_query.AppendLine("     FROM m_kokyaku_mail m1 ")
		' The correlated MIN picks each customer's address with the lowest order_no; a customer
		' with no mail rows gets '' through the left join and coalesce.
		_query.AppendLine("     WHERE m1.order_no = ( ")
		_query.AppendLine("         SELECT MIN(m2.order_no) ")
		_query.AppendLine("         FROM m_kokyaku_mail m2 ")
		_query.AppendLine("         WHERE m2.kokyaku_code = m1.kokyaku_code ")
		_query.AppendLine("     ) ")
		_query.AppendLine(" ) mkm ON mkm.kokyaku_code = MK.kokyaku_code ")

		' The criteria are exclusive: a customer code wins over the company code, and the Customer
		' field conditions apply only when both are empty.
		If Not String.IsNullOrEmpty(Me.CustomerCode) Then
			SetConditionCustomerCode()
			' グループコードによる検索
		ElseIf Not String.IsNullOrEmpty(Me.GroupCode) Then
			SetConditionCompanyCode()
		Else
			SetConditionPrefectureId()
			SetConditionAddress2()
			SetConditionAddress3()
			SetConditionCustomerName()
			SetConditionCustomerNameKana()
			SetConditionTelephone()
			SetConditionBranch()
			SetConditionPost()
			SetConditionNote()
			SetConditionIncompleteCustomer()
		End If
		' Must follow all joins and precede order by, because it appends the where clause to
		' _query at this point.
		SetWhereString()
		_query.AppendLine("order by kokyaku_code ")
		' Returning one row over the 1000 that are shown lets SetLimit detect that more rows
		' matched.
		_query.AppendLine("LIMIT 1001; ")

		Dim command As New MySqlCommand(_query.ToString())
		' @ken_id is bound on every call, although the statement mentions it only when no
		' criterion was given.
		command.Parameters.AddWithValue("@ken_id", _customer.PrefectureId)

		' The parameters mirror the branch above. The tel subquery needs @tel only in the last
		' branch, which is also the only branch where Telephone can still be non-empty.
		If Not String.IsNullOrEmpty(Me.CustomerCode) Then
			command.Parameters.AddWithValue("code", Me.CustomerCode)
			' グループコードによる検索
		ElseIf Not String.IsNullOrEmpty(Me.GroupCode) Then
			command.Parameters.AddWithValue("kaisha_code", Me.GroupCode)
		Else
			command.Parameters.AddWithValue("prefectures", _customer.PrefectureId)
			command.Parameters.AddWithValue("address", _customer.Address)
			command.Parameters.AddWithValue("sub_address", _customer.SubAddress)
			command.Parameters.AddWithValue("name", _customer.Name)
			' The kana column is compared with spaces removed by REPLACE, and the entered kana is
			' passed through TrimAllSpace before binding.
			command.Parameters.AddWithValue("kana", TrimAllSpace(_customer.Kana))
			command.Parameters.AddWithValue("branch", _customer.Branch)
			command.Parameters.AddWithValue("post", _customer.Post)
			command.Parameters.AddWithValue("person", _customer.Person)
			command.Parameters.AddWithValue("tel", _customer.Telephone)
			command.Parameters.AddWithValue("note", _customer.Note)
		End If

		Return command
	End Function

	''' <summary>
	''' MySqlCommand取得メソッド
	''' </summary>
	''' <returns></returns>
	''' <param name="isFixed"></param>
	''' <param name="customerType"></param>
	''' <param name="isUnlimitThousand"></param>
	''' <remarks></remarks>
	Public Function GetCustomerList(ByVal isMonthly As Boolean, ByVal isFixed As Boolean, ByVal customerType As Integer, Optional isUnlimitThousand As Boolean = False) As MySqlCommand
		'初期化
		_query.Length = 0
		' Same reset as the other overload; this variant applies all its field criteria together
		' instead of choosing between code, company code and fields.
		_where.Length = 0

		SetMethodAndDatabaseName(_query, MethodInfo.GetCurrentMethod)
		_query.AppendLine("select ")
		_query.AppendLine("	MK.id, ")
		_query.AppendLine("   -- 2013/12/27 改行のサニタイジング処理を追加 ")
		_query.AppendLine("	coalesce( MK.account_id, MK.id ) as account_id, ")
		_query.AppendLine("	coalesce( MK.kokyaku_code, '' ) as kokyaku_code, ")
		_query.AppendLine("	coalesce( MK.kaisha_code, '' ) as kaisha_code, ")
		_query.AppendLine("	coalesce( r.operator_mei, '' ) as regist_mei, ")
		_query.AppendLine("	coalesce( u.operator_mei, '' ) as update_mei, ")
		' Each is_* column is the kubun id found by the matching mkk join (1 to 5), or 0 when the
		' customer lacks that type. Unlike the literal flags of the other overload, it varies per
		' row.
		_query.AppendLine("	coalesce(mkk1.kokyaku_kubun_id, 0) as is_client, ")
		_query.AppendLine("	coalesce(mkk2.kokyaku_kubun_id, 0) as is_receipt, ")
		_query.AppendLine("	coalesce(mkk3.kokyaku_kubun_id, 0) as is_deliver, ")
		_query.AppendLine("	coalesce(mkk4.kokyaku_kubun_id, 0) as is_stopat, ")
		_query.AppendLine("	coalesce(mkk5.kokyaku_kubun_id, 0) as is_account, ")
		_query.AppendLine("	replace( coalesce( MK.kokyaku_mei, '' ), '\r\n', '') as kokyaku_mei, ")
		_query.AppendLine("	replace( coalesce( MK.kokyaku_mei_kana, '' ), '\r\n', '') as kokyaku_mei_kana, ")
		_query.AppendLine("   coalesce( MK.yuubin_bangou, '' ) as yuubin_bangou, ")
		_query.AppendLine("	coalesce( ken.sub_id, 12 ) as ken_id, ")
		_query.AppendLine("	coalesce( ken.value, '' ) as juusho1, ")
		_query.AppendLine("	replace( concat( ")
		_query.AppendLine("	    coalesce( MK.juusho2, '' ), ")
		_query.AppendLine("	    coalesce( concat( ' ', MK.juusho3 ), '' ) ")
		_query.AppendLine("	), '\r\n', '') as juusho, ")
		_query.AppendLine("	replace( coalesce( MK.juusho2, '' ), '\r\n', '') as juusho2, ")
		_query.AppendLine("	replace( coalesce( MK.juusho3, '' ), '\r\n', '') as juusho3, ")
		_query.AppendLine("	replace( coalesce( MK.shiten_mei, '' ), '\r\n', '') as shiten_mei, ")
		_query.AppendLine("	replace( coalesce( MK.busho_mei, '' ), '\r\n', '') as busho_mei, ")
		_query.AppendLine("	coalesce( MK.tantousha_mei, '' ) as tantousha_mei, ")
		_query.AppendLine("	coalesce((select tel from m_kokyaku_tel mkts ")
		_query.AppendLine("       where MK.kokyaku_code = mkts.kokyaku_code ")
		' Same telephone handling as the other overload; here the tel parameter is bound
		' unconditionally.
		If Not String.IsNullOrEmpty(Me.CustomerCode) OrElse Not String.IsNullOrEmpty(Me.GroupCode) Then
			_customer.Telephone = ""
		End If
		If String.IsNullOrEmpty(_customer.Telephone) Then
			_query.AppendLine("       and mkts.kokyaku_tel_id = 1), '') as tel, ")
		Else
			_query.AppendLine("       and mkts.tel LIKE concat(@tel,'%') LIMIT 1), '') as tel, ")
		End If

		_query.AppendLine("	coalesce( MK.fax, '' ) as fax, ")
		_query.AppendLine("	coalesce( mkm.mail_address, '' ) as mail_address, ")
		_query.AppendLine("	coalesce( MK.bikou, '' ) as bikou, ")
		_query.AppendLine("	coalesce( MK.regist_date, now() ) as regist_date, ")
		_query.AppendLine("	coalesce( MK.update_date, now() ) as update_date, ")
		_query.AppendLine("	date(MK.history_search_begin_date) as history_search_begin_date, ")
		_query.AppendLine("	coalesce( MK.kakutei_flg, 1 ) as kakutei_flg, ")
		_query.AppendLine("	COALESCE(tels.all_tel, '') AS all_tel, ")
		_query.AppendLine("	COALESCE(mails.all_address, '') AS all_address, ")
		_query.AppendLine("	coalesce( MKA.kokyaku_code, '' ) as account_code, ")
		_query.AppendLine("	coalesce( MKA.kokyaku_mei, '' ) as account_mei, ")
		_query.AppendLine("	coalesce( MKA.tantousha_mei, '' ) as account_person, ")
		_query.AppendLine(" coalesce( MK.default_pattern_id, 0 ) as default_pattern_id, ")
		_query.AppendLine("	coalesce( MK.shiharai_houhou_id, 1 ) as pay_way, ")
		_query.AppendLine("	coalesce( PAY.value, '現金' ) as pay_type, ")
		_query.AppendLine("	MK.is_seal as is_seal, ")
		_query.AppendLine("	coalesce( MK.eigyou_tantou_mei, '' ) as sales, ")
		_query.AppendLine("	coalesce( MK.memo, '' ) as memo, ")
		_query.AppendLine("	coalesce( MK.shuuryou_houkoku_umu_flg, 0) as shuuryou_houkoku ")
		_query.AppendLine()

		_query.AppendLine("from ")
		_query.AppendLine("	m_kokyaku MK ")
		_query.AppendLine("	inner join item ken ")
		_query.AppendLine("     on  MK.juusho1_id = ken.sub_id ")
		' item_id and pay_id are bound as parameters below, where the other overload writes them
		' as literals.
		_query.AppendLine("     and ken.id = @item_id and MK.sakujo_flg = 0 ")
		_query.AppendLine("     and exists (select 1 from m_kokyaku_kubun kbn where kbn.kokyaku_code = MK.kokyaku_code")
		_query.AppendLine(String.Format("        and kbn.kokyaku_kubun_id in ({0})) ", QueryInListMaker.FromBitFlagToSequentialList(customerType)))

		' These filters are appended to the ken join's on clause rather than to _where; because
		' the join is inner, rows that fail them are still excluded. Unlike the other overload, an
		' address counts when either juusho2 or juusho3 is non-empty.
		If HasAddress = True Then
			' 判読しにくい出力イメージ ②をうけて修正
			_query.AppendLine("		and ((MK.juusho2 is not null and MK.juusho2 != '') or (MK.juusho3 is not null and MK.juusho3 != '')) ")
		End If
		If HasName = True Then
			_query.AppendLine("		and MK.kokyaku_mei is not null and MK.kokyaku_mei != '' ")
		End If
		_query.AppendLine(" LEFT JOIN ( ")
		_query.AppendLine("     SELECT kokyaku_code, GROUP_CONCAT(DISTINCT tel SEPARATOR ' ') AS all_tel  ")
		_query.AppendLine("     FROM m_kokyaku_tel  ")
		_query.AppendLine("     GROUP BY kokyaku_code ")
		_query.AppendLine(" ) AS tels ON MK.kokyaku_code = tels.kokyaku_code ")
		_query.AppendLine(" LEFT JOIN ( ")
		_query.AppendLine("     SELECT kokyaku_code, GROUP_CONCAT(DISTINCT mail_address SEPARATOR ' ') AS all_address  ")
		_query.AppendLine("     FROM m_kokyaku_mail  ")
		_query.AppendLine("     GROUP BY kokyaku_code ")
		_query.AppendLine(" ) AS mails ON MK.kokyaku_code = mails.kokyaku_code  ")
		_query.AppendLine(" LEFT JOIN ( ")
		_query.AppendLine("     SELECT m1.kokyaku_code, m1.mail_address ")
		_query.AppendLine("     FROM m_kokyaku_mail m1 ")
		_query.AppendLine("     WHERE m1.order_no = ( ")
		_query.AppendLine("         SELECT MIN(m2.order_no) ")
		_query.AppendLine("         FROM m_kokyaku_mail m2 ")
		_query.AppendLine("         WHERE m2.kokyaku_code = m1.kokyaku_code ")
		_query.AppendLine("     ) ")
		_query.AppendLine(" ) mkm ON mkm.kokyaku_code = MK.kokyaku_code ")

		'アカウント設定時不具合対応 2013/04/22
		_query.AppendLine("	left join item PAY ")
		_query.AppendLine("		on  MK.shiharai_houhou_id = PAY.sub_id ")
		_query.AppendLine("		and PAY.id = @pay_id ")
		_query.AppendLine("	left join m_kokyaku MKA ")
		_query.AppendLine("		on  MK.account_id = MKA.id ")

		_query.AppendLine("	left join m_operator r ")
		_query.AppendLine("		on MK.regist_operator_id = r.id ")
		_query.AppendLine("	left join m_operator u ")
		_query.AppendLine("		on MK.update_operator_id = u.id ")
		' One left join per kubun id from 1 to 5 supplies the is_* columns above.
		_query.AppendLine("	left join m_kokyaku_kubun mkk1 ")
		_query.AppendLine("		on mkk1.kokyaku_code = MK.kokyaku_code and mkk1.kokyaku_kubun_id = 1 ")
		_query.AppendLine("	left join m_kokyaku_kubun mkk2 ")
		_query.AppendLine("		on mkk2.kokyaku_code = MK.kokyaku_code and mkk2.kokyaku_kubun_id = 2 ")
		_query.AppendLine("	left join m_kokyaku_kubun mkk3 ")
		_query.AppendLine("		on mkk3.kokyaku_code = MK.kokyaku_code and mkk3.kokyaku_kubun_id = 3 ")
		_query.AppendLine("	left join m_kokyaku_kubun mkk4 ")
		_query.AppendLine("		on mkk4.kokyaku_code = MK.kokyaku_code and mkk4.kokyaku_kubun_id = 4 ")
		_query.AppendLine("	left join m_kokyaku_kubun mkk5 ")
		_query.AppendLine("		on mkk5.kokyaku_code = MK.kokyaku_code and mkk5.kokyaku_kubun_id = 5 ")
		' All conditions apply at once here. This overload does not use the sub-address, branch,
		' post or note criteria, but it does add the payment, fixed and billed filters.
		SetConditionCompanyCode()
		SetConditionCustomerCode()
		SetConditionPrefectureId()
		SetConditionAddress2()
		SetConditionCustomerName()
		SetConditionCustomerNameKana()
		SetConditionTelephone()
		SetConditionPayment(isMonthly)
		SetConditionFixed(isFixed)
		SetConditionIsBilled()
		SetConditionIncompleteCustomer()
		SetWhereString()
		_query.AppendLine("order by kokyaku_code ")

		' With isUnlimitThousand the limit is left out, and every matching row is returned.
		If Not isUnlimitThousand Then
			_query.AppendLine("limit 1001 ")
		End If

		Dim command As New MySqlCommand(_query.ToString())
		command.Parameters.AddWithValue("item_id", CByte(24))
		command.Parameters.AddWithValue("pay_id", CByte(17))
		' Every parameter is bound whether or not its condition was added.
		command.Parameters.AddWithValue("kaisha_code", _customer.CompanyCode)
		command.Parameters.AddWithValue("code", _customer.Code)
		command.Parameters.AddWithValue("prefectures", _customer.PrefectureId)
		command.Parameters.AddWithValue("address", _customer.Address)
		command.Parameters.AddWithValue("name", _customer.Name)
		command.Parameters.AddWithValue("kana", TrimAllSpace(_customer.Kana))
		command.Parameters.AddWithValue("tel", _customer.Telephone)
		' These two payment ways are the values SetConditionPayment tests when isMonthly is True.
		command.Parameters.AddWithValue("pay1", PaymentWay.MonthlyCharge)
		command.Parameters.AddWithValue("pay2", PaymentWay.MonthlyCollect)

		Return command
	End Function

	''' <summary>
	''' MySqlCommand実行およびDataTable取得メソッド
	''' </summary>
	''' <param name="command"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetDataTable(ByVal command As MySqlCommand) As DataTable
		Dim table As DataTable = Nothing

		' Creates a MySqlFacade for each call and disposes it after filling the table.
		Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
			table = db.GetDataTable(command)
		End Using

		Return table
	End Function

	''' <summary>
	''' DataTable変換メソッド
	''' </summary>
	''' <param name="table"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetCollection(ByVal table As DataTable) As ObservableCollection(Of Customer)
		' Maps every row to a Customer. The parallel query is ordered by kokyaku_code, so the
		' collection comes out in code order.
		Dim customers As New ObservableCollection(Of Customer)

		' Split(' ') turns an all_tel of 'a b' into two entries, and an empty all_tel yields one
		' empty string rather than an empty array. pay_way goes through CByte before the
		' PaymentWay cast. regist_date and update_date are coalesced to now() in SQL, so
		' Convert.ToDateTime never receives DBNull.
		Dim list = From row As DataRow In table.AsEnumerable().AsParallel()
				   Order By row("kokyaku_code").ToString()
				   Select New Customer With {
					   .Id = CInt(row("id")),
					   .Code = row("kokyaku_code").ToString(),
					   .CompanyCode = row("kaisha_code").ToString(),
					   .Name = row("kokyaku_mei").ToString(),
					   .Kana = row("kokyaku_mei_kana").ToString(),
					   .Zipcode = row("yuubin_bangou").ToString(),
					   .PrefectureId = CInt(row("ken_id")),
					   .PrefectureName = row("juusho1").ToString(),
					   .Address = row("juusho2").ToString(),
					   .SubAddress = row("juusho3").ToString(),
					   .Branch = row("shiten_mei").ToString(),
					   .Post = row("busho_mei").ToString(),
					   .Person = row("tantousha_mei").ToString(),
					   .Telephone = row("tel").ToString(),
					   .Telephones = row("all_tel").ToString().Split(" "c),
					   .Fax = row("fax").ToString(),
					   .MailAddress = row("mail_address").ToString(),
					   .MailAddresses = row("all_address").ToString().Split(" "c),
					   .Note = row("bikou").ToString(),
					   .DefaultPatternId = row.ToInt32("default_pattern_id"),
					   .PaymentWay = CType(CByte(row("pay_way")), PaymentWay),
					   .PaymentWayName = row("pay_type").ToString(),
					   .AccountId = CInt(row("account_id")),
					   .AccountCode = row("account_code").ToString(),
					   .AccountName = row("account_mei").ToString(),
					   .AccountPerson = row("account_person").ToString(),
					   .Fixed = CBool(row("kakutei_flg")),
					   .RegistDate = Convert.ToDateTime(row("regist_date")),
					   .UpdateDate = Convert.ToDateTime(row("update_date")),
					   .HistorySearchBeginDate = row.ToNullableDateTime("history_search_begin_date"),
					   .IsClient = row.ToBool("is_client"),
					   .IsCompletionReport = row.ToBool("shuuryou_houkoku"),
					   .IsReceipt = row.ToBool("is_receipt"),
					   .IsDeliver = row.ToBool("is_deliver"),
					   .IsStopAt = row.ToBool("is_stopat"),
					   .IsAccount = row.ToBool("is_account"),
					   .IsSeal = row.ToBool("is_seal"),
					   .Sales = row("sales").ToString(),
					   .Memo = row("memo").ToString(),
					   .RegisterName = row("regist_mei").ToString(),
					   .UpdaterName = row("update_mei").ToString()
				   }

		' 不完全な顧客データの判定は：
		' 「顧客名」が存在する かつ 「住所２＋住所３」が存在する場合に完全データとする。
		' 不足項目データ自体も表示設定に従い表示する必要があるので
		' 判定を行う項目に不足があると　条件に合致しないデータがリストに反映できない。
		' 従い、下記のよう　判定を行う項目　null/空　を「''」事に変換する処理を別途追加している。
		If SystemInfo.IsHiddenIncompleteCustomer Then
			' Repeats the completeness test of SetConditionIncompleteCustomer in memory, because
			' the code and company-code searches of the Integer overload skip that SQL filter. For
			' example, Name 'A' with Address '' and SubAddress '' is removed.
			customers = New ObservableCollection(Of Customer)(list.Where(Function(c) Not String.IsNullOrEmpty(c.Name) AndAlso Not String.IsNullOrEmpty(c.Address + c.SubAddress)))
		Else
			customers = New ObservableCollection(Of Customer)(list)
		End If

		Return customers

	End Function

	''' <summary>
	''' Collection変換メソッド
	''' </summary>
	''' <param name="isFixed"></param>
	''' <param name="customerTypes"></param>
	''' <param name="isUnlimitThousand"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetCollection(ByVal isMonthly As Boolean, ByVal isFixed As Boolean, ByVal customerTypes As Integer, Optional isUnlimitThousand As Boolean = False) As ObservableCollection(Of Customer)
		Dim customers As New ObservableCollection(Of Customer)


		' Runs the whole pipeline: build with the four-argument GetCustomerList, execute, map,
		' then copy the result into a new collection.
		Using command As MySqlCommand = GetCustomerList(isMonthly, isFixed, customerTypes, isUnlimitThousand)
			Using table As DataTable = GetDataTable(command)
				Dim list As ObservableCollection(Of Customer) = GetCollection(table)
				customers = New ObservableCollection(Of Customer)(list)
				' Reset removes the table's rows and columns before the Using block disposes it.
				table.Reset()
			End Using
		End Using

		Return customers
	End Function

	''' <summary>
	''' 顧客住所条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionAddress2()
		' Partial match anywhere in juusho2; an empty or null Address adds nothing, and
		' SetConditionAddress3 does the same for juusho3.
		If Not String.IsNullOrEmpty(_customer.Address) Then
			_where.AppendLine("		and MK.juusho2 LIKE concat('%', @address,'%')")
		End If
	End Sub
	''' <summary>
	''' 顧客住所条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionAddress3()
		If Not String.IsNullOrEmpty(_customer.SubAddress) Then
			_where.AppendLine("		and MK.juusho3 LIKE concat('%', @sub_address,'%')")
		End If
	End Sub

	''' <summary>
	''' 支店・営業所名称条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionBranch()
		If Not String.IsNullOrEmpty(_customer.Branch) Then
			' Partial match anywhere in shiten_mei; only the Integer overload calls this.
			_where.AppendLine("		and MK.shiten_mei like concat('%', @branch,'%')")
		End If
	End Sub

	''' <summary>
	''' 会社コード条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionCompanyCode()
		' Also fires when only GroupCode is set, because the Integer overload binds @kaisha_code
		' from GroupCode; the other overload binds it from _customer.CompanyCode.
		If Not String.IsNullOrEmpty(_customer.CompanyCode) OrElse Not String.IsNullOrEmpty(Me.GroupCode) Then
			_where.AppendLine("		and MK.kaisha_code like concat( '%', @kaisha_code, '%' ) ")
		End If
	End Sub

	''' <summary>
	''' 顧客コード条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionCustomerCode()
		' The Integer overload binds @code from CustomerCode, and the other overload binds it from
		' _customer.Code; in both cases the code may match anywhere within kokyaku_code.
		If Not String.IsNullOrEmpty(_customer.Code) OrElse Not String.IsNullOrEmpty(Me.CustomerCode) Then
			_where.AppendLine("		and MK.kokyaku_code like concat( '%', @code, '%' ) ")
		End If
	End Sub

	''' <summary>
	''' 顧客名条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionCustomerName()
		If Not String.IsNullOrEmpty(_customer.Name) Then
			_where.AppendLine("		and MK.kokyaku_mei LIKE concat('%', @name,'%') ")
		End If
	End Sub

	''' <summary>
	''' 顧客名（カナ）条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionCustomerNameKana()
		If Not String.IsNullOrEmpty(_customer.Kana) Then
			' REPLACE strips only ASCII spaces from the stored kana before the partial match.
			_where.AppendLine("		and REPLACE(MK.kokyaku_mei_kana, ' ', '') like concat('%', @kana,'%') ")
		End If
	End Sub

	''' <summary>
	''' 確定条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionFixed(ByVal isFixed As Boolean)
		If isFixed Then
			' Used only by the four-argument overload; the Integer overload instead follows
			' SystemInfo.IsFixedCustomer.
			_where.AppendLine("		and MK.kakutei_flg = 1 ")
		End If
	End Sub

	''' <summary>
	''' 不完全な顧客データの判定は：
	''' 「顧客名」が存在する かつ 「住所２＋住所３」が存在する場合に完全データとする。
	''' 不足項目データ自体も表示設定に従い表示する必要があるので
	''' 判定を行う項目に不足があると　条件に合致しないデータがリストに反映できない。
	''' 従い、下記のよう　判定を行う項目　null/空　を「''」事に変換する処理を別途追加している。
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionIncompleteCustomer()
		' Applied in SQL only when the setting is on: the name must be non-empty, and juusho2 and
		' juusho3 together must be non-empty, with NULLs counted as ''.
		If SystemInfo.IsHiddenIncompleteCustomer Then
			_where.AppendLine("    and coalesce(MK.kokyaku_mei, '') != '' ")
			_where.AppendLine("    and concat( coalesce(MK.juusho2, ''), coalesce(MK.juusho3, '') ) != '' ")
		End If
	End Sub

	''' <summary>
	''' 請求済の条件を指定する
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionIsBilled()
		' Keeps customers whose code appears as account_code of a d_seikyuu row with sakujo_flg 0
		' that has at least one d_seikyuu_detail row with the same id. Only the four-argument
		' overload calls this.
		If Me.IsBilled Then
			_where.AppendLine("		and MK.kokyaku_code in ")
			_where.AppendLine("		    (select distinct ds.account_code ")
			_where.AppendLine("		        from d_seikyuu ds ")
			_where.AppendLine("		            inner join d_seikyuu_detail dsd on ds.id = dsd.id ")
			_where.AppendLine("		                where ds.account_code = MK.kokyaku_code and ds.sakujo_flg = 0 ")
			_where.AppendLine("		    ) ")
		End If
	End Sub

	''' <summary>
	''' 顧客備考条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionNote()
		If Not String.IsNullOrEmpty(_customer.Note) Then
			' Partial match anywhere in bikou; only the Integer overload calls this.
			_where.AppendLine("		and MK.bikou like concat('%', @note,'%') ")
		End If
	End Sub

	''' <summary>
	''' 支払条件識別条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionPayment(ByVal isMonthly As Boolean)
		If isMonthly Then
			' Restricts to the two monthly payment ways bound as @pay1 and @pay2.
			_where.AppendLine("		and MK.shiharai_houhou_id in ( @pay1, @pay2 ) ")
		End If
	End Sub

	''' <summary>
	''' 部署名条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionPost()
		If Not String.IsNullOrEmpty(_customer.Post) Then
			_where.AppendLine("		and MK.busho_mei like concat('%', @post,'%') ")
		End If
	End Sub

	''' <summary>
	''' 都道府県条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionPrefectureId()
		' A PrefectureId of 0 or below adds no prefecture filter.
		If _customer.PrefectureId > 0 Then
			_where.AppendLine("		and ken.sub_id = @prefectures ")
		End If
	End Sub

	''' <summary>
	''' 電話番号条件指定メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetConditionTelephone()
		If Not String.IsNullOrEmpty(_customer.Telephone) Then
			' exists matches any of the customer's numbers by prefix, so '03' matches
			' '03-1234-5678'. The customer still appears once, because exists does not join rows.
			_where.AppendLine("		and exists (select 1 from m_kokyaku_tel mktw where mktw.kokyaku_code = MK.kokyaku_code and mktw.tel like concat(@tel,'%')) ")
		End If
	End Sub

	''' <summary>
	''' 行数上限設定メソッド
	''' </summary>
	''' <param name="hwnd"></param>
	''' <param name="dt"></param>
	''' <remarks></remarks>
	Public Sub SetLimit(hwnd As IntPtr, dt As DataTable)
		' With the 1001-row limit, more than 1000 rows means the matches were cut off.
		' SHMessageBoxCheck stores the user's "do not show again" choice under the name passed as
		' the last argument.
		If dt.Rows.Count > 1000 Then
			NativeMethods.SHMessageBoxCheck(hwnd, "該当するデータが 1000 件を超えたため、最初の 1000 件のみ表示します。" & vbCrLf & "条件を絞り込んで検索してください。", "顧客検索", 0, 0, "Belmeren.dss.Business.CustomerSearcher.SetLimit")
		End If

		Dim ct As Integer = dt.Rows.Count

		If ct > 1000 Then
			' Removes rows from the end down to index 1000 so that earlier indexes stay valid;
			' with 1001 rows only index 1000 is removed, leaving 1000.
			For i As Integer = ct - 1 To 1000 Step -1
				dt.Rows.RemoveAt(i)
			Next
		End If

		' Accepts all pending changes in the table, whether or not any rows were removed.
		dt.AcceptChanges()
	End Sub

	''' <summary>
	''' Where文生成メソッド
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetWhereString()
		' With no fragment, no where keyword is written, since an empty where clause would be
		' invalid SQL.
		If _where.Length = 0 Then
			Return
		End If

		_query.AppendLine("where")

		' Every fragment starts with indentation and then "and"; only the first one is trimmed and
		' loses its "and ". For example, tab, tab, 'and MK.kakutei_flg = 1' becomes
		' 'MK.kakutei_flg = 1'. Substring(4) drops the three letters and the following space, and
		' later fragments keep their "and" as the conjunction.
		Dim whereStr As String = _where.ToString().TrimStart(ControlChars.Tab, " "c)
		If whereStr.StartsWith("and", StringComparison.OrdinalIgnoreCase) Then
			whereStr = whereStr.Substring(4)
		End If

		_query.AppendLine(ControlChars.Tab + whereStr)
	End Sub
End Class
