' Builds parameterised MySQL SELECT commands for orders, customers and their phones, mails,
' categories, discounts and charges. Each call creates a new MySqlCommand with no connection
' attached, so the caller must supply the connection, and any transaction, before executing it.
' Every builder follows the same order: a StringBuilder is passed with the running method to
' DbModule.SetMethodAndDatabaseName, the SQL is appended line by line, and values from the caller
' are bound as parameters. Many queries replace NULL columns with fixed defaults so callers can
' read them without null checks, while a few keep raw columns so a data adapter can write the
' result back. The skeleton queries use a false WHERE to return column layouts with no rows.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports System.Text

''' <summary>
''' <para>
''' データベースより、オーダーデータを読み込むための SELECT クエリを記録した
''' ユーティリティークラスです。
''' </para>
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class OrderSelector

    ''' <summary>
    ''' <para>
    ''' コンストラクターは private にして外部からインスタンス生成させません。
    ''' </para>
    ''' <para>
    ''' このクラスはあくまでユーティリティーであり、
    ''' SELECT クエリを記録した静的メソッドをグルーピングするためだけのクラスです。
    ''' </para>
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' ユーザーが選択した運賃パターンに対応する、キャンセル代金を取得するための
    ''' クエリオブジェクトを作成します。
    ''' </summary>
    ''' <param name="patternId">
    ''' <para>
    ''' ユーザーが選択した運賃パターンIDを指定します。ユーザーは、新規のオーダー作成、
    ''' 又は既存のオーダーの更新において運賃パターンを選択することが出来ます。
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 本システムでは、運賃パターン毎に運賃が記録されており、ユーザーは運賃パターンを選択すること
    ''' によって、対応する任意の運賃をオーダーに付与することが出来ます。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCancelPrice(patternId As Integer) As MySqlCommand
        Dim sb As New StringBuilder()
        ' Each method in the class starts this way. The helper receives the builder and the
        ' current method before any SQL is appended, so whatever it writes sits ahead of the
        ' SELECT text.
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	r.price ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_ryoukin_kihon r ")
        ' The inner join holds every filter in its ON clause, so it acts as a WHERE. A price comes
        ' back only when the given pattern has a m_ryoukin_kihon row whose ryoukin_kbn_id equals
        ' item sub_id 11 under item id 14. An unknown pattern therefore returns no row rather than
        ' a zero price.
        sb.AppendLine("	inner join item i ")
        sb.AppendLine("		on 	r.ryoukin_kbn_id = i.sub_id ")
        sb.AppendLine("		and r.pattern_id = ?pattern_id ")
        sb.AppendLine("		and i.id = ?charge ")
        sb.AppendLine("		and i.sub_id = ?cancel ")
        Dim command As New MySqlCommand(sb.ToString())

        ' The two fixed numbers are bound as Byte parameters next to the caller's pattern id. This
        ' query marks its placeholders with ?, while the other methods in the class use @.
        command.Parameters.AddWithValue("charge", CByte(14))
        command.Parameters.AddWithValue("cancel", CByte(11))
        command.Parameters.AddWithValue("pattern_id", patternId)

        Return command
    End Function

    ''' <summary>
    ''' 与えられたコードに対応する会社名を取得するクエリオブジェクトを作成します。
    ''' </summary>
    ''' <param name="companyCode">
    ''' <para>
    ''' 会社コードを指定します。
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' コードを文字列検索し、ヒットしたコードに対応する名称を取得するクエリオブジェクトが生成されます。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCompanyName(companyCode As String) As MySqlCommand
        Dim sb As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	kaisha_mei ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kaisha_code ")
        sb.AppendLine("where ")
        ' Matching is exact equality on kaisha_code. An unknown code returns an empty result, not
        ' an empty name, so callers must handle the no-row case.
        sb.AppendLine("	kaisha_code = @kaisha_code ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("kaisha_code", companyCode)

        Return command
    End Function

    ''' <summary>
    ''' 顧客の取得を行う際のクエリオブジェクトを生成します。
    ''' </summary>
    ''' <param name="customerId">
    ''' <para>
    ''' 顧客ID（数値）を引数とします
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' このプログラムのほとんどのコードは、コードが数値で記録されている箇所を、
    ''' その名称に置き換える処理を行っています。
    ''' </para>
    ''' <para>
    ''' 従って、本関数が生成するクエリオブジェクトでは、コードに対応する名称の取得を行う必要があり、
    ''' 今回の場合、以下の他のテーブルとの結合が行われています。
    ''' </para>
    ''' <list type="bullet">
    ''' <item>オペレーター（登録者・更新者）</item>
    ''' </list>
    ''' </remarks>
    Public Shared Function GetCustomer(customerId As Integer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())

        ' Selects the m_kokyaku row whose id matches. coalesce turns NULL text columns into '' and
        ' NULL codes into fixed numbers, so a form can bind every column without null checks.
        sb.AppendLine("select ")
        sb.AppendLine("	k.id , ")
        sb.AppendLine("	k.kokyaku_code , ")
        sb.AppendLine("	k.kaisha_code , ")
        sb.AppendLine("	coalesce( k.kokyaku_mei, '' ) as kokyaku_mei, ")
        sb.AppendLine("	coalesce( k.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ")
        sb.AppendLine()
        sb.AppendLine("	coalesce( k.shiten_mei, '' ) as shiten_mei, ")
        sb.AppendLine("	coalesce( k.busho_mei, '' ) as busho_mei, ")
        sb.AppendLine("	coalesce( k.tantousha_mei, '' ) as tantousha_mei, ")
        sb.AppendLine()
        sb.AppendLine("	coalesce( yuubin_bangou, '' ) as yuubin_bangou, ")
        ' Unset codes come back as fixed numbers instead of NULL: 13 here, and 1 or 30 for the
        ' payment fields below. Changing one of these defaults changes what every caller sees for
        ' customers with that field unset.
        sb.AppendLine("	coalesce( k.juusho1_id, 13 ) as juusho1_id, ")
        sb.AppendLine("	coalesce( k.juusho2, '' ) as juusho2, ")
        sb.AppendLine("	coalesce( k.juusho3, '' ) as juusho3, ")
        sb.AppendLine("	coalesce( k.fax, '' ) as fax , ")
        sb.AppendLine("	coalesce( k.eigyou_tantou_mei, '' ) as eigyou_tantou_mei, ")
        sb.AppendLine()
        sb.AppendLine("	coalesce( k.bikou, '' ) as bikou, ")
        sb.AppendLine("	coalesce( k.memo, '' ) as memo , ")
        sb.AppendLine()
        sb.AppendLine("	coalesce( k.shiharai_houhou_id, 1 ) as shiharai_houhou_id, ")
        sb.AppendLine("	coalesce( k.shime_bi, 30 ) as shime_bi , ")
        ' Both 0 and NULL are remapped, but differently. A stored 0 becomes 30, because the case
        ' tests for 0 first. A NULL fails the "= 0" test and falls to coalesce, which gives 0. Any
        ' other value, such as 15, is returned as 15.
        sb.AppendLine("	case when k.shiharai_bi = 0 then 30 else coalesce( k.shiharai_bi, 0 ) end as shiharai_bi , ")
        sb.AppendLine("	coalesce( k.shiharai_site, 1 ) as shiharai_site , ")
        sb.AppendLine("	coalesce( k.furikomi_id, 1 ) as furikomi_id , ")
        ' The flags and dates from here on are returned unchanged and can be NULL, unlike the
        ' coalesced columns above.
        sb.AppendLine("	k.shuuryou_houkoku_umu_flg , ")
        sb.AppendLine("	k.sakujo_flg , ")
        sb.AppendLine("	k.regist_date, ")
        sb.AppendLine("	k.regist_operator_id , ")
        sb.AppendLine("	coalesce(  r.operator_mei, '' ) as regist_mei, ")
        sb.AppendLine("	k.update_date, ")
        sb.AppendLine("	k.update_operator_id , ")
        sb.AppendLine("	coalesce( u.operator_mei, '' ) as update_mei, ")
        sb.AppendLine()
        ' A customer with no default pattern gets 0, which callers can treat as "none chosen"
        ' without a null check.
        sb.AppendLine("   coalesce( k.default_pattern_id, 0 ) as default_pattern_id, ")
        sb.AppendLine("	k.kakutei_flg , ")
        sb.AppendLine("	k.begin_date , ")
        sb.AppendLine("	k.end_date, ")
        sb.AppendLine("	k.history_search_begin_date, ")
        sb.AppendLine("	k.is_seal ")
        sb.AppendLine()
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku k ")
        ' Both operator joins are left joins, so a customer whose registering or updating operator
        ' has no m_operator row is still returned, with regist_mei or update_mei set to ''.
        sb.AppendLine("	left join m_operator r ")
        sb.AppendLine("		on k.regist_operator_id = r.id ")
        sb.AppendLine("	left join m_operator u ")
        sb.AppendLine("		on k.update_operator_id = u.id ")
        sb.AppendLine("where ")
        sb.AppendLine("	k.id = @customer_id ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("customer_id", customerId)

        Return command
    End Function

    ''' <summary>
    ''' 与えられた顧客 Id に対応する、割引の取得を行う際のクエリオブジェクトを返します。
    ''' </summary>
    ''' <param name="customerId">
    ''' <para>
    ''' 取得対象の顧客を識別する Id が設定されます。
    ''' </para>
    ''' </param>
    ''' <returns>
    ''' <para>
    ''' 顧客割引情報を取得するためのクエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function GetCustomerDiscount(customerId As Integer) As MySqlCommand

        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("-- 注：このクエリは UpdateTable で使うので選択列に関数は使えない ")
        ' Returns every row stored for the customer across all patterns, without defaults. A
        ' pattern with no stored discount is simply absent, unlike GetCustomerDiscountInfo, which
        ' produces a row for every pattern.
        sb.AppendLine("	d.kokyaku_id, ")
        sb.AppendLine("	d.pattern_id, ")
        sb.AppendLine("	d.waribiki_shiyou_kubun_id, ")
        sb.AppendLine("	d.waribiki_ritsu, ")
        sb.AppendLine("	d.waribiki_gaku ")
        sb.AppendLine("from  m_kokyaku_waribiki d ")
        sb.AppendLine("where d.kokyaku_id = @kokyaku_id ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("kokyaku_id", customerId)

        Return command

    End Function

    ''' <summary>
    ''' 顧客が所有している割引情報を取得するクエリオブジェクトが返ります。
    ''' </summary>
    ''' <param name="customerId">
    ''' <para>
    ''' 割引情報を取得する顧客を識別する Id が設定されます。
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 本システムでは、任意の運賃パターンに対して個別の割引額を設定することが出来ます
    ''' このため「割引を受けている顧客」は運賃パターンによって異なる場合があり、その値を流用して
    ''' 顧客を XXXX 円割引します、ということは出来ません。
    ''' </para>
    ''' <para>
    ''' この関数は、割引額を示すデータをテーブルから取得するのではなく、
    ''' パターンが取得できた場合や、その内容がどのようなものであるかに関わらずレコードを取得します。
    ''' </para>
    ''' <para>
    ''' これにより、空の割引情報であれ、一定数の情報がパターン数取得されるため、明示的にこの顧客は
    ''' その情報を所有していない、ということも言えるようになります。
    ''' </para>
    ''' <para>
    ''' 注意すべきは、本クエリは SELECT クエリであるにも関わらず、取得するレコードはテーブルに実体が
    ''' 存在しないというところです。システムの仕様上そうなっています。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCustomerDiscountInfo(customerId As Integer) As MySqlCommand

        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        ' MKW.kokyaku_id comes from the outer-joined side, so it is NULL on rows for patterns
        ' where the customer has no stored discount.
        sb.AppendLine("    MKW.kokyaku_id, ")
        sb.AppendLine("    MRK.pattern_id, ")
        sb.AppendLine("    MRK.pattern_name, ")
        ' Collapses the usage code to 0 or 1. NULL, 0 and 1 all give 0, and any value of 2 or more
        ' gives 1. For example, a stored 3 is returned as 1, and a pattern with no discount row is
        ' returned as 0.
        sb.AppendLine("    case when coalesce( MKW.waribiki_shiyou_kubun_id, 0 ) <= 1  ")
        sb.AppendLine("                    THEN 0 else 1 END as waribiki_shiyou_kubun_id, ")
        ' Missing rates and amounts become 0. A pattern without a discount is then
        ' indistinguishable by amount from one stored as zero; only the NULL kokyaku_id tells them
        ' apart.
        sb.AppendLine("    coalesce( MKW.waribiki_ritsu, 0 ) as waribiki_ritsu,  ")
        sb.AppendLine("    coalesce( MKW.waribiki_gaku,  0 ) as waribiki_gaku ")
        sb.AppendLine("from ")
        ' The derived table yields one row per distinct pattern_id and pattern_name pair from the
        ' price master. If one pattern id were stored with two different names, it would appear
        ' twice in the result.
        sb.AppendLine("    (select distinct ")
        sb.AppendLine("            pattern_id, ")
        sb.AppendLine("            pattern_name ")
        sb.AppendLine("        from ")
        sb.AppendLine("            m_ryoukin_kihon) as MRK ")
        sb.AppendLine("    left join ")
        sb.AppendLine("        m_kokyaku_waribiki MKW ")
        sb.AppendLine("        on  MRK.pattern_id = MKW.pattern_id ")
        ' The customer filter sits in the ON clause, not in a WHERE. This keeps every pattern row
        ' even when the customer has no discount for it. Moving the filter to a WHERE would drop
        ' those patterns and remove the one-row-per-pattern guarantee.
        sb.AppendLine("        and MKW.kokyaku_id = @kokyaku_id ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("kokyaku_id", customerId)

        Return command
    End Function

    ''' <summary>
    ''' 顧客が既存のものかどうかを調べるクエリオブジェクトが返ります
    ''' </summary>
    ''' <param name="customer">
    ''' <para>
    ''' 既存の顧客であるかどうかを調査する Customer オブジェクトを引数に取ります
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 本システムではレコードは物理削除されず、削除フラグの操作によってその表示/非表示が操作されます。
    ''' このクエリでは削除フラグが立っている顧客は照合の対象になりません。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCustomerExists(customer As Customer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	k.id, ")
        ' account_id falls back to the customer's own id when no separate account is stored, so
        ' callers always get a non-NULL value to use.
        sb.AppendLine("	coalesce( k.account_id, k.id ) as account_id, ")
        sb.AppendLine("	k.kokyaku_code, ")
        sb.AppendLine("	k.kokyaku_mei, ")
        sb.AppendLine("	k.kokyaku_mei_kana, ")
        sb.AppendLine("	k.juusho1_id, ")
        sb.AppendLine("	k.juusho2, ")
        sb.AppendLine("	k.juusho3, ")
        sb.AppendLine("	k.shiten_mei, ")
        sb.AppendLine("	k.busho_mei ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku k ")
        sb.AppendLine("where ")
        ' Every listed field must be equal for a match. A stored NULL in any of these columns
        ' never compares equal, so such a customer is never reported as existing, whatever value
        ' is passed.
        sb.AppendLine("	k.kokyaku_mei = @kokyaku_mei ")
        ' Half-width spaces are stripped from the stored kana before comparing, so kana entered
        ' with and without spaces between words can still match.
        sb.AppendLine("	and REPLACE(k.kokyaku_mei_kana, ' ', '') = @kokyaku_mei_kana ")
        sb.AppendLine("	and k.juusho1_id  = @juusho1_id ")
        sb.AppendLine("	and k.juusho2     = @juusho2 ")
        sb.AppendLine("	and k.juusho3     = @juusho3 ")
        sb.AppendLine("	and k.shiten_mei  = @shiten_mei ")
        sb.AppendLine("	and k.busho_mei   = @busho_mei ")
        ' Rows with sakujo_flg other than 0, including NULL, are excluded.
        sb.AppendLine("    and k.sakujo_flg  = 0 ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("kokyaku_mei", customer.Name)
        ' The kana parameter goes through CommonModule.TrimAllSpace before binding, to pair with
        ' the REPLACE applied to the stored column.
        command.Parameters.AddWithValue("kokyaku_mei_kana", Belmeren.Tools.Utilities.CommonModule.TrimAllSpace(customer.Kana))
        command.Parameters.AddWithValue("juusho1_id", customer.PrefectureId)
        command.Parameters.AddWithValue("juusho2", customer.Address)
        command.Parameters.AddWithValue("juusho3", customer.SubAddress)
        command.Parameters.AddWithValue("shiten_mei", customer.Branch)
        command.Parameters.AddWithValue("busho_mei", customer.Post)

        Return command
    End Function

    ''' <summary>
    ''' ユーザーが画面上で選択した、顧客分類を取得するクエリオブジェクトが返ります。
    ''' </summary>
    ''' <param name="customerCode">
    ''' <para>
    ''' 分類種別を取得する対象である、顧客コードが文字列で与えられます。
    ''' </para>
    ''' </param>
    ''' <param name="customerType">
    ''' <para>
    ''' 取得する分類の種別を指定します。この値は数値であり、実際の種別名称を取得するには、
    ''' さらなるコードから名称への結合と変換が必要となります。
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function GetCustomerGroup(customerCode As String, customerType As CustomerType) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("   kokyaku_code, kokyaku_kubun_id ")
        sb.AppendLine("from  m_kokyaku_kubun ")
        ' Both the code and the category id must match. An empty result means the customer does
        ' not have that category, and a returned row means it does.
        sb.AppendLine("where kokyaku_code = @kokyaku_code ")
        sb.AppendLine("and   kokyaku_kubun_id = @kokyaku_kubun_id ")

        Dim command As New MySqlCommand(sb.ToString())
        command.Parameters.AddWithValue("kokyaku_code", customerCode)
        ' The CustomerType value is bound as the category id, so the enum's numeric values must
        ' line up with kokyaku_kubun_id in m_kokyaku_kubun.
        command.Parameters.AddWithValue("kokyaku_kubun_id", customerType)

        Return command

    End Function

    ''' <summary>
    ''' オーダーに関連づけられた顧客情報を取得する際に使うクエリオブジェクトを返します
    ''' </summary>
    ''' <param name="orderId">
    ''' <para>
    ''' 取得する顧客情報の関連したオーダーを識別する Id が設定されます。
    ''' </para>
    ''' </param>
    ''' <param name="customerId">
    ''' <para>
    ''' 取得する顧客を識別する Id が設定されます
    ''' </para>
    ''' </param>
    ''' <param name="orderNo">
    ''' <para>
    ''' オーダー内での顧客の順番が設定されます
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 一つのオーダーには複数の顧客が設定される可能性があります。
    ''' </para>
    ''' <para>
    ''' 設定された顧客のうち「実際に伝票に記載されている顧客が誰なのか」は d_denpyou_kokyaku.order_no
    ''' に設定された値によって判断されます。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCustomerInfo(orderId As Integer, customerId As Integer, orderNo As Integer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        ' Name, address and contact columns come from d_denpyou_kokyaku, the copy stored with the
        ' slip. kaisha_code, account, flags, default pattern and is_seal come from the current
        ' m_kokyaku row.
        sb.AppendLine("	ddk.kokyaku_id as id, ")
        sb.AppendLine("	ddk.kokyaku_code, ")
        sb.AppendLine("	coalesce( mk.kaisha_code, '' ) as kaisha_code, ")
        ' As in GetCustomerExists, the account falls back to the customer's own id when none is
        ' set.
        sb.AppendLine("	coalesce( mk.account_id, mk.id ) as account_id, ")
        sb.AppendLine("	coalesce( ddk.kokyaku_mei, '' ) as kokyaku_mei, ")
        sb.AppendLine("	coalesce( ddk.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ")
        sb.AppendLine("	coalesce( ddk.yuubin_bangou, '' ) as yuubin_bangou, ")
        ' ken_id and the juusho1 text come from the item row with id 24 whose sub_id equals the
        ' slip's juusho1_id.
        sb.AppendLine("	coalesce( i.sub_id, 12 ) as ken_id, ")
        sb.AppendLine("	coalesce( i.value, '' ) as juusho1, ")
        sb.AppendLine("	coalesce( ddk.juusho2, '' ) as juusho2, ")
        sb.AppendLine("	coalesce( ddk.juusho3, '' ) as juusho3, ")
        sb.AppendLine("	coalesce( ddk.shiten_mei, '' ) as shiten_mei, ")
        sb.AppendLine("	coalesce( ddk.busho_mei, '' ) as busho_mei, ")
        sb.AppendLine("	coalesce( ddk.tantousha_mei, '' ) as tantousha_mei, ")
        sb.AppendLine("	coalesce( ddk.tel, '' ) as tel, ")
        sb.AppendLine("	coalesce( ddk.bikou, '' ) as bikou, ")
        sb.AppendLine("	coalesce( mk.kakutei_flg, 0 ) as kakutei_flg, ")
        sb.AppendLine("	coalesce( mk.default_pattern_id, 0 ) as default_pattern_id, ")
        ' A customer with no payment method, or one with no item row under id 17, is reported with
        ' the literal '現金'.
        sb.AppendLine("	coalesce( pay.value, '現金' ) as pay_type, ")
        ' The account's name and contact person come from the m_kokyaku row referenced by
        ' account_id. When the customer has no account, or it is missing, both are ''.
        sb.AppendLine("	coalesce( mka.kokyaku_mei, '' ) as account_mei, ")
        sb.AppendLine("	coalesce( mka.tantousha_mei, '' ) as account_person, ")
        ' Every row carries the constant '00:00' rather than a stored value.
        sb.AppendLine("	'00:00' as yotei_time, ")
        sb.AppendLine("	mk.is_seal ")
        sb.AppendLine("from ")
        sb.AppendLine("	-- 伝票が存在するのに顧客が削除され表示されないのを防ぐため ")
        sb.AppendLine("	-- このクエリでは削除フラグを条件に加えない ")
        sb.AppendLine("	d_denpyou_kokyaku ddk  ")
        ' The slip id, customer id and order_no all sit in the inner join's ON clause, so only the
        ' one slip-customer entry matching all three is returned. Because the join with item is
        ' also inner, an entry whose juusho1_id has no item row under id 24 is dropped.
        sb.AppendLine("	inner join m_kokyaku mk ")
        sb.AppendLine("		on  ddk.denpyou_id = @order_id ")
        sb.AppendLine("		and ddk.kokyaku_id = @customer_id ")
        sb.AppendLine("		and ddk.order_no = @order_no ")
        sb.AppendLine("		and mk.id = ddk.kokyaku_id ")
        sb.AppendLine("	inner join item i ")
        sb.AppendLine("		on  ddk.juusho1_id = i.sub_id ")
        sb.AppendLine("		and i.id = 24 ")
        ' The payment and account joins are left joins, so a missing match only blanks those
        ' columns and keeps the row.
        sb.AppendLine("	left join item pay ")
        sb.AppendLine("		on  mk.shiharai_houhou_id = pay.sub_id ")
        sb.AppendLine("		and pay.id = 17 ")
        sb.AppendLine("	left join m_kokyaku mka ")
        sb.AppendLine("		on  mka.id = mk.account_id ")

        Dim command As New MySqlCommand(sb.ToString)
        ' The parameter names here include the @ prefix, matching the placeholders in the SQL.
        command.Parameters.AddWithValue("@customer_id", customerId)
        command.Parameters.AddWithValue("@order_id", orderId)
        command.Parameters.AddWithValue("@order_no", orderNo)

        Return command
    End Function

    ''' <summary>
    ''' 与えられた顧客に対応するメールアドレスの取得クエリオブジェクトを返します
    ''' </summary>
    ''' <param name="customer">
    ''' 操作対象の Customer オブジェクトである
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    Public Shared Function GetCustomerMailList(customer As Customer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	mail.kokyaku_code, mail.order_no, mail.mail_address ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku_mail mail ")
        sb.AppendLine("where ")
        ' Mail addresses are looked up by customer code, not numeric id. Several rows,
        ' distinguished by order_no, can come back for one customer.
        sb.AppendLine("	mail.kokyaku_code = @kokyaku_code ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@kokyaku_code", customer.Code)

        Return command
    End Function

    ''' <summary>
    ''' 与えられた Customer オブジェクトが同一の電話番号を所有しているかどうかを調査するクエリ
    ''' オブジェクトを返します。
    ''' </summary>
    ''' <param name="customer">
    ''' 調査対象を識別する Customer オブジェクトを渡します
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand"></returns>
    ''' <remarks>
    ''' <para>
    ''' 本システムでは一人の顧客が複数の電話番号を所有することが出来ます。
    ''' </para>
    ''' <para>
    ''' この関数は、既に所有している電話番号を再登録した場合に重複を検出するためのクエリを返します。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCustomerTelExists(customer As Customer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        ' COUNT always returns exactly one row: cnt is 0 when the number is not yet registered for
        ' this customer code, and greater than 0 when it is. The phone number must match exactly,
        ' so formatting differences count as different numbers.
        sb.AppendLine("	COUNT( kokyaku_tel_id ) as cnt ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku_tel tel ")
        sb.AppendLine("where ")
        sb.AppendLine("	tel.tel = @tel and tel.kokyaku_code = @kokyaku_code ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@kokyaku_code", customer.Code)
        command.Parameters.AddWithValue("@tel", customer.Telephone)

        Return command
    End Function

    ''' <summary>
    ''' 与えられた<see cref="GetCustomerTelList">顧客が所有している電話番号の一覧を取得する</see>際のクエリオブジェクトを返します。
    ''' </summary>
    ''' <param name="customer">
    ''' 操作対象の Customer オブジェクトを渡します。
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 本システムでは一人の顧客が複数の電話番号を所有することが出来ます。
    ''' </para>
    ''' <para>
    ''' この関数は、顧客の電話に関する情報を取得するためのクエリを返します。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCustomerTelList(customer As Customer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	tel.kokyaku_code, tel.kokyaku_tel_id, tel.tel ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku_tel tel ")
        sb.AppendLine("where ")
        ' Returns all phone rows for the customer code, in no guaranteed order, with the same
        ' columns as GetCustomerTelSkeleton.
        sb.AppendLine("	tel.kokyaku_code = @kokyaku_code ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@kokyaku_code", customer.Code)

        Return command
    End Function

    ''' <summary>
    ''' 電話番号情報の空のスケルトンを取得する際のクエリオブジェクトを返します。
    ''' </summary>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 電話番号情報は Customer とは別のオブジェクトとして認識されています。
    ''' これは、データベースでは m_kokyaku_tel テーブルに記録され、
    ''' 顧客コードを持つためです。
    ''' </para>
    ''' <para>
    ''' このため本クエリでは、レコードを持たない列構成だけのスケルトンを返します。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCustomerTelSkeleton() As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	tel.kokyaku_code, tel.kokyaku_tel_id, tel.tel ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku_tel tel ")
        sb.AppendLine("where ")
        ' "where 0" is always false, so the command returns no rows but carries the column layout
        ' of GetCustomerTelList. A table filled from it can then receive rows in the same shape.
        sb.AppendLine("	0 ")

        Dim command As New MySqlCommand(sb.ToString)
        Return command
    End Function

    ''' <summary>
    ''' 指定された顧客に対応する、顧客の種別を取得するクエリオブジェクトを返します
    ''' </summary>
    ''' <param name="customer">
    ''' 明示的に取得対象となる顧客を指定します
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    Public Shared Function GetCustomerTypeList(customer As Customer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	c.kokyaku_code, c.kokyaku_kubun_id ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku_kubun c ")
        sb.AppendLine("where ")
        ' Returns every category row for the customer code, which can be none or several.
        sb.AppendLine("	c.kokyaku_code = @kokyaku_code ")

        Dim command As New MySqlCommand(sb.ToString())
        command.Parameters.AddWithValue("@kokyaku_code", customer.Code)

        Return command
    End Function

    ''' <summary>
    ''' 顧客分類の空のスケルトンを取得するクエリオブジェクトを返します
    ''' </summary>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' このクエリはレコードを持たない、列構成だけの結果を返します。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetCustomerTypeSkeleton() As MySqlCommand

        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	c.kokyaku_code, c.kokyaku_kubun_id ")
        sb.AppendLine("from ")
        sb.AppendLine("	m_kokyaku_kubun c ")
        sb.AppendLine("where ")
        ' Same always-false filter as GetCustomerTelSkeleton: no rows, with the columns of
        ' GetCustomerTypeList.
        sb.AppendLine("	0 ")

        Dim command As New MySqlCommand(sb.ToString())
        Return command
    End Function

    ''' <summary>
    ''' 新しいオーダーコードを取得するクエリオブジェクトを返します
    ''' </summary>
    ''' <param name="order">
    ''' <para>
    ''' 新しいコードを取得する対象のオーダーを Order オブジェクトとして渡します
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 新しくオーダーが追加される際、各オーダーに一意に定まる伝票番号を付与する必要があります。
    ''' 伝票番号は以下の手順で決定されます。
    ''' </para>
    ''' <list type="number">
    ''' <item>オーダーの伝票種別に応じたヘッダーがシステム情報から取得される。</item>
    ''' <item>
    ''' <para>
    ''' 日付は以下のように決定される
    ''' </para>
    ''' <para>
    ''' 予約日の指定がある場合、その日付が使用される
    ''' </para>
    ''' <para>
    ''' 予約日の指定がない場合、登録日が使用される
    ''' </para>
    ''' <para>
    ''' どちらもない場合 CURDATE() が使用される
    ''' </para>
    ''' </item>
    ''' <item>
    ''' <para>
    ''' ヘッダーと日付で始まる伝票番号が存在する場合、末尾4桁の最大値に +1 した番号が、
    ''' 存在しない場合は末尾が -0001 の番号が返される
    ''' </para>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Public Shared Function GetNewOrderCode(order As Order) As MySqlCommand
        Dim header As String = ""

        ' Picks the code prefix from system settings by slip type. The monthly variants share the
        ' prefix of their base type. A slip type not listed keeps the initial value of header, so
        ' the code then begins directly with the date.
        Select Case order.SlipType
            Case SlipTypes.Spot
                header = Belmeren.dss.Forms2.SystemInfo.Value("OrderHeadSpot")
            Case SlipTypes.Charter, SlipTypes.CharterMonthly
                header = Belmeren.dss.Forms2.SystemInfo.Value("OrderHeadCharter")
            Case SlipTypes.Regular, SlipTypes.RegularMonthly
                header = Belmeren.dss.Forms2.SystemInfo.Value("OrderHeadReguler")
            Case SlipTypes.Receipt
                header = Belmeren.dss.Forms2.SystemInfo.Value("OrderHeadReceipt")
            Case SlipTypes.BestDiscount
                header = Belmeren.dss.Forms2.SystemInfo.Value("OrderHeadDiscount")
            Case SlipTypes.Close
                header = Belmeren.dss.Forms2.SystemInfo.Value("OrderHeadClose")
        End Select

        Dim regDate As Object = Nothing

        ' The reserve date takes priority over the registration date. When neither is set, regDate
        ' stays Nothing, which later switches the SQL to the server's current date.
        If order.ReserveDate.HasValue = True Then
            regDate = order.ReserveDate.Value
        ElseIf order.RegistDate.HasValue = False Then
            regDate = Nothing
        Else
            regDate = order.RegistDate.Value
        End If

        Dim sb As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        ' When any code with the same prefix and date already exists, the next number after the
        ' highest is built. Otherwise the first number of the day is produced.
        sb.AppendLine("	case when ")
        sb.AppendLine("		exists ( ")
        sb.AppendLine("			select ")
        sb.AppendLine("				denpyou_code ")
        sb.AppendLine("			from d_denpyou ")
        sb.AppendLine("			where denpyou_code LIKE  ")
        ' The date is formatted as six characters: two-digit year, month and day. For example,
        ' header plus those six digits plus '%' matches every code issued under that prefix on
        ' that day.
        sb.AppendLine("			    concat( @header, date_format( @reg_date, '%y%m%d' ), '%' ) ")
        sb.AppendLine()
        sb.AppendLine("		) ")
        sb.AppendLine("	THEN ( ")
        sb.AppendLine("		select  ")
        sb.AppendLine("			CONCAT(  ")
        ' Keeps the first 8 characters of the highest existing code and appends the incremented
        ' 4-digit suffix. For example, an existing suffix "0042" gives 42 + 1 = 43, padded to
        ' "0043". The else branch builds header + 6 date digits + "-0001", so both branches give
        ' the same shape only when header, date and hyphen total 8 characters. A suffix of "9999"
        ' gives 10000, which LPAD shortens to 4 characters, "1000".
        sb.AppendLine("				LEFT( denpyou_code, 8 ) , ")
        sb.AppendLine("				LPAD( ")
        sb.AppendLine("					CAST( ")
        sb.AppendLine("                       CAST( ")
        ' Any hyphen inside the last four characters is turned into '0' before the cast, so a
        ' value such as "-042" is read as 42.
        sb.AppendLine("                           REPLACE( RIGHT( denpyou_code, 4 ), '-', '0' ) as UNSIGNED ")
        sb.AppendLine("                       ) + 1 as CHAR ")
        sb.AppendLine("					) ,4 ,'0' ")
        sb.AppendLine("				) ")
        sb.AppendLine("			) ")
        sb.AppendLine("		from d_denpyou ")
        sb.AppendLine("		where denpyou_code LIKE ")
        sb.AppendLine("		    concat( @header, date_format( @reg_date, '%y%m%d' ), '%' ) ")
        sb.AppendLine()
        ' Orders by the 4-character suffix as text. Since the suffixes are fixed width and
        ' zero-padded, text order equals numeric order, and LIMIT 1 takes the highest.
        sb.AppendLine("		order by REPLACE( RIGHT( denpyou_code, 4 ), '-', '0' ) DESC LIMIT 1 ")
        sb.AppendLine("	) ")
        sb.AppendLine("	else ")
        ' A day's first code ends in "-0001", which makes later codes from the EXISTS branch start
        ' at "0002".
        sb.AppendLine("		CONCAT( @header, date_format( @reg_date, '%y%m%d' ), '-0001' ) ")
        sb.AppendLine()
        sb.AppendLine("	end as ORDER_CODE ")
        ' StringBuilder.Replace substitutes every occurrence, so all three @reg_date uses become
        ' the server function and no date parameter is needed.
        If regDate Is Nothing Then
            sb.Replace("@reg_date", "CURDATE()")
        End If

        Dim command As New MySqlCommand(sb.ToString())
        command.Parameters.AddWithValue("@header", header)
        ' The date parameter is only bound when the placeholder is still in the SQL text.
        If regDate IsNot Nothing Then
            command.Parameters.AddWithValue("@reg_date", regDate)
        End If

        Return command
    End Function

    ''' <summary>
    ''' オーダーに付与された運賃を取得するための運賃クエリオブジェクトを返します
    ''' </summary>
    ''' <param name="orderId">
    ''' <para>
    ''' 取得する運賃情報の対象となっているオーダーを特定する Id が設定されます。
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 本システムでは、一つのオーダーに対して複数の運賃を所有することが出来ます。
    ''' この関数は、オーダーに関連づけられた運賃情報を取得するクエリオブジェクトを返します。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetOrderCharge(orderId As Integer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("   denpyou_id, ")
        sb.AppendLine("   ryoukin_kubun_id, ")
        sb.AppendLine("   -- 以下二つの列は、MySqlDataAdapter.Update メソッドで使うため、COALESCE は使わない ")
        sb.AppendLine("   -- ※ COALESCE を使うと計算列になるため MySqlDataAdapter.Update に失敗する ")
        sb.AppendLine("   unit_size, ")
        sb.AppendLine("   price, ")
        sb.AppendLine("   bill_date, ")
        sb.AppendLine("   bill_no ")
        sb.AppendLine("from d_denpyou_ryoukin ")
        ' Selects all charge rows of the order, sorted by charge category, so rows appear in the
        ' same order on every load.
        sb.AppendLine("where denpyou_id = @denpyou_id ")
        sb.AppendLine("order by ryoukin_kubun_id ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@denpyou_id", orderId)

        Return command
    End Function

    ''' <summary>
    ''' オーダーに関連づけられた運賃補足情報を取得するクエリオブジェクトを返します
    ''' </summary>
    ''' <param name="orderId">
    ''' <para>
    ''' 問い合わせクエリが対象とするオーダーを識別する Id が設定されます。
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' オーダーの付加料金を、料金区分と数量区分の名称と共に取得します。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetOrderChargeOption(orderId As Integer) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	f.denpyou_id, ")
        sb.AppendLine("	coalesce( f.denpyou_ryoukin_fuka_id , 0 ) as denpyou_ryoukin_fuka_id, ")
        sb.AppendLine("	coalesce( f.ryoukin_shubetsu_mei, '' ) as ryoukin_shubetsu_mei, ")
        sb.AppendLine("	coalesce( f.fuka_ryoukin_kubun_id, 0 ) as fuka_ryoukin_kubun_id, ")
        sb.AppendLine("	coalesce( f.fuka_suuryou_kubun_id, 0 ) as fuka_suuryou_kubun_id,  ")
        sb.AppendLine("	coalesce( i1.value, '' ) as ryoukin_kubun,  ")
        sb.AppendLine("	coalesce( i2.value, '' ) as suuryou_kubun,  ")
        sb.AppendLine("	coalesce( f.tanka, 0 ) as tanka, ")
        sb.AppendLine("	coalesce( f.suuryou, 0 ) as suuryou, ")
        sb.AppendLine("	coalesce( f.tani, '' ) as tani, ")
        sb.AppendLine("	coalesce( f.kingaku, 0 ) as kingaku ")
        sb.AppendLine("from ")
        ' Both item joins are left joins on fixed item ids 20 and 21. An option whose category or
        ' quantity code has no item row still appears, with '' for that name.
        sb.AppendLine("	d_denpyou_ryoukin_fuka f left join item i1 ")
        sb.AppendLine("		on f.fuka_ryoukin_kubun_id = i1.sub_id and i1.id = 20 ")
        sb.AppendLine("	left join item i2 ")
        sb.AppendLine("		on f.fuka_suuryou_kubun_id = i2.sub_id and i2.id = 21 ")
        sb.AppendLine("where ")
        sb.AppendLine("	f.denpyou_id = @denpyou_id ")
        sb.AppendLine()
        ' Sorting by the option's own id keeps the options in the order they were added, assuming
        ' ids are assigned in ascending order.
        sb.AppendLine("order by f.denpyou_ryoukin_fuka_id ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@denpyou_id", orderId)

        Return command
    End Function

    ''' <summary>
    ''' 運賃情報のスケルトンを返すクエリ文字列を返します
    ''' </summary>
    ''' <returns type="String">
    ''' <para>
    ''' クエリ文字列が返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 注意すべきは、本クエリは SELECT クエリであるにも関わらず、実体としてのテーブルのデータを
    ''' 取得していないことです。
    ''' </para>
    ''' </remarks>
    Public Shared Function GetOrderChargeStructure() As String
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        ' Returns plain SQL text, not a command. "where 0" yields no rows, and "select *" makes
        ' the column layout follow the d_denpyou_ryoukin definition.
        sb.AppendLine("select * from d_denpyou_ryoukin where 0; ")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' <para>
    ''' 本メソッドは、与えられたオーダーコードから、内部的に処理で使われる
    ''' オーダー ID を取得するクエリオブジェクトを返します。
    ''' </para>
    ''' </summary>
    ''' <param name="orderCode"></param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' ユーザーに公開されるオーダーコード。いわゆる伝票番号から
    ''' オーダーに付与された ID を検索するクエリを返します。
    ''' </remarks>
    Public Shared Function GetOrderId(orderCode As String) As MySqlCommand
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	id ")
        sb.AppendLine("from d_denpyou ")
        ' Matching is exact equality on the public slip code. An unknown code returns no row.
        sb.AppendLine("where denpyou_code = @denpyou_code ")
        ' LIMIT 1 returns at most one id even if the code were stored more than once. Without an
        ' ORDER BY, which row that would be is not fixed.
        sb.AppendLine("limit 1")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@denpyou_code", orderCode)

        Return command
    End Function

    ''' <summary>
    ''' オーダーが登録された日時を取得するクエリオブジェクトを返します。
    ''' </summary>
    ''' <param name="orderId">
    ''' <para>
    ''' 取得対象のオーダーをオーダー Id から識別します
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    Public Shared Function GetOrderRegistDate(orderId As Integer) As MySqlCommand
        Dim sb As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	touroku_date ")
        sb.AppendLine("from d_denpyou ")
        ' Reads the stored registration timestamp. An unknown id returns no row, which callers
        ' must tell apart from a NULL date.
        sb.AppendLine("where id = @id ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@id", orderId)

        Return command
    End Function

    ''' <summary>
    ''' 特定のオーダーが記録していた「課金顧客」を識別する ID を取得するクエリオブジェクトを返します
    ''' </summary>
    ''' <param name="orderId">
    ''' <para>
    ''' 取得対象のオーダーをオーダー Id から識別します
    ''' </para>
    ''' </param>
    ''' <returns type="MySql.Data.MySqlClient.MySqlCommand">
    ''' <para>
    ''' クエリオブジェクトが返ります
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' <para>
    ''' 関連:<see cref="GetOrderRegistDate"/>
    ''' </para>
    ''' <para>
    ''' 「更新の前」に行われる点に注意してほしい
    ''' </para>
    ''' </remarks>
    Public Shared Function GetOldAccountId(orderId As Integer) As MySqlCommand
        Dim sb As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select ")
        sb.AppendLine("	account_id ")
        sb.AppendLine("from ")
        sb.AppendLine("	d_denpyou ")
        sb.AppendLine("where ")
        ' Reads account_id as currently stored on the slip row, so the value reflects the row's
        ' state at the moment the query runs.
        sb.AppendLine("	id = @denpyou_id ")

        Dim command As New MySqlCommand(sb.ToString)
        command.Parameters.AddWithValue("@denpyou_id", orderId)

        Return command
    End Function
End Class
