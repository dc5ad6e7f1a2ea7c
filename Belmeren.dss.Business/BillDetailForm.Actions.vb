' Supplies the billing detail form's data, navigation, printing and registration.
' GetDataTableForCsv builds one MySQL query from _statement's account code and date range and
' returns the matching slips as a DataTable. Two flags shape that query. _isHistory switches
' between slips already linked to a live bill and slips not yet billed.
' SystemInfo.IsVisibleDriverNameOnBillDetail swaps the type-name column for a driver/number
' column. MovePrevious and MoveNext move the parent grid's selection first and then rerun the same
' setters in a fixed order. Print hides the form during preview, and Regist checks the detail rows
' for changes made elsewhere before registering.
Imports Belmeren.Mivetia.Windows.Utilities
Imports Belmeren.Tools.Utilities.MultiRowExtension
Imports Belmeren.Tools.Utilities.DateTimeExtension
Imports Belmeren.dss.Runtimes
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2.GcControeExtension
Imports GrapeCity.Win.MultiRow
Imports Belmeren.Tools.Presentation

Partial Public NotInheritable Class BillDetailForm
    Inherits BaseBillingForm
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' The query nests two levels. The inner derived table WK collects each slip's customers and
    ''' charge amounts. The outer select renames WK's columns, adds a slip-type name and sorts the
    ''' rows. The result is whatever cnn.GetDataTable returns; an exception from the database
    ''' propagates to the caller, because nothing here catches it.
    ''' </summary>
    Private Function GetDataTableForCsv() As System.Data.DataTable

        Dim ret As System.Data.DataTable = Nothing

        Dim sql As New System.Text.StringBuilder()

        ' The builder is passed here before any query text is appended, so anything this call adds
        ' comes ahead of the select.
        Belmeren.Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("select ")
        ' The backquoted Japanese aliases become the column names of the returned DataTable, so
        ' renaming one changes the column name callers see.
        sql.AppendLine("		WK.account_date as `請求日時`, ")
        sql.AppendLine("		WK.account_code as `請求先顧客コード`, ")
        sql.AppendLine("		coalesce(WK.account_mei, '') as `請求先顧客名`, ")
        sql.AppendLine("		WK.denpyou_id as `伝票ID`, ")
        sql.AppendLine("		WK.denpyou_code as `伝票コード`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.denpyou_shubetsu_id as `伝票種別ID`, ")

        '' システム設定[ドライバー名・車番を請求明細書に表示するか] が ON の時、請求明細書にドライバーを表示する
        If SystemInfo.IsVisibleDriverNameOnBillDetail Then
            sql.AppendLine("		-- ドライバー名 + 車番 ")
            sql.AppendLine("		concat(WK.driver_and_number ) as 車番／ドライバー, ")

        Else
            ' When the slip has a regular-route title, the result is the title followed by the
            ' item value in parentheses, e.g. title T and item X give "T(X)". Otherwise it is the
            ' item value followed by the pattern name in parentheses, e.g. "X(P)". An empty title
            ' gives only "(P)". With a null title and a null item value, MySQL CONCAT returns null
            ' for the whole name.
            sql.AppendLine("		-- 伝票種別名(料金パターン名) ")
            sql.AppendLine("		CONCAT( ")
            sql.AppendLine("			coalesce(BT.title, IM4.value), ")
            sql.AppendLine("			case when coalesce(BT.title,'') = '' THEN ")
            sql.AppendLine("			CONCAT( '(', coalesce(MRK.pattern_name, ''), ')' ) ")
            sql.AppendLine("			else ")
            sql.AppendLine("			CONCAT( '(', coalesce(IM4.value,''), ')' ) END  ")
            sql.AppendLine("		) as `伝票種別名`, ")


        End If

        sql.AppendLine()
        sql.AppendLine("		WK.client_customer_name as `依頼主顧客名`, ")
        sql.AppendLine("		WK.receipt_customer_name as `荷受先顧客名`, ")
        sql.AppendLine("		WK.receipt_address as `荷受先住所`,  ")
        sql.AppendLine("		WK.deliver_customer_name as `荷届先顧客名`, ")
        sql.AppendLine("		WK.deliver_address as `荷届先住所`,  ")
        ' A unit size of 0 is reported as 1, and any other value passes through. A null unit size
        ' fails the "= 0" test and stays null.
        sql.AppendLine("		case when WK.unit_size = 0 THEN 1 else WK.unit_size END as `km/分/件`,  ")
        sql.AppendLine()
        sql.AppendLine("		-- 料金が連結された文字列（区切り文字は改行コード） ")
        sql.AppendLine("		WK.`基本料金`, ")
        sql.AppendLine("		WK.`規格外料金`, ")
        sql.AppendLine("		WK.`割増料金`, ")
        sql.AppendLine("		WK.`荷待料金`, ")
        sql.AppendLine("		WK.`代行手数料`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.`荷扱料金`, ")
        sql.AppendLine("		WK.`宵積保管料`, ")
        sql.AppendLine("		WK.`立寄料金`, ")
        sql.AppendLine("		WK.`助手料金`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.`付加料金`, ")
        sql.AppendLine("		WK.`その他料金`, ")
        sql.AppendLine("		WK.`キャンセル料金`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.`常駐/定期便超過料金(時間)`, ")
        sql.AppendLine("		WK.`常駐/定期便超過料金(距離)`, ")
        sql.AppendLine("		WK.`常駐/定期便一便金額`, ")
        sql.AppendLine("		WK.`常駐/定期便月極金額`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.`発送料金(立替)`, ")
        sql.AppendLine("		WK.`現地配達料(立替)`, ")
        sql.AppendLine("		WK.`高速料金(立替)`, ")
        sql.AppendLine("		WK.`交通宿泊費(立替)`, ")
        sql.AppendLine("		WK.`付加料金(立替)`, ")
        sql.AppendLine("		WK.`その他料金(立替)`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.`売上小計`, ")
        sql.AppendLine("		WK.`立替小計(非課税)`, ")
        sql.AppendLine("		WK.`顧客値引`, ")
        sql.AppendLine("		WK.`消費税`, ")
        sql.AppendLine("		WK.`値引`, ")
        sql.AppendLine("		WK.`合計`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.`入金`, ")
        sql.AppendLine()
        sql.AppendLine("		WK.seikyuu_bikou as `請求備考` ")
        sql.AppendLine()
        ' Each charge column comes from its own left join on d_denpyou_ryoukin and is coalesced to
        ' 0. A slip that lacks a given charge kind therefore still appears, with 0 in that column.
        sql.AppendLine("from ( ")
        sql.AppendLine("		select ")
        sql.AppendLine("			DDKA.kokyaku_id as account_id, ")
        sql.AppendLine("			DDKA.kokyaku_code as account_code, ")
        sql.AppendLine("			DDKA.kokyaku_mei as account_mei, ")
        sql.AppendLine("			DD.id as denpyou_id, ")
        sql.AppendLine("			DD.denpyou_code, ")
        sql.AppendLine("			DD.denpyou_shubetsu_id, ")
        sql.AppendLine("			DD.pattern_id, ")
        sql.AppendLine("			DD.client_id, ")
        sql.AppendLine("			DD.teikibin_id, ")
        ' date() drops the time part, so the outer ORDER BY sorts by day and then by slip code.
        sql.AppendLine("			date(DD.account_date) as account_date, ")
        sql.AppendLine("			DDKC.kokyaku_mei as client_customer_name, ")
        sql.AppendLine("			TRIM(CONCAT(DDK0.kokyaku_mei, ' ', DDK0.shiten_mei, ' ', DDK0.busho_mei)) as receipt_customer_name, ")
        ' For slips of type 210, both the receipt and the delivery address are blanked, while the
        ' customer names are still filled.
        sql.AppendLine("			case when DD.denpyou_shubetsu_id = 210 THEN '' ")
        sql.AppendLine("				else concat(coalesce(DDK0.juusho2,  ''), coalesce(DDK0.juusho3,  '')) END as receipt_address, ")
        sql.AppendLine("			TRIM(CONCAT(DDK19.kokyaku_mei, ' ', DDK19.shiten_mei, ' ', DDK19.busho_mei)) as deliver_customer_name, ")
        sql.AppendLine("			case when DD.denpyou_shubetsu_id = 210 THEN '' ")
        sql.AppendLine("				else concat(coalesce(DDK19.juusho2, ''), coalesce(DDK19.juusho3, '')) END as deliver_address, ")
        sql.AppendLine("			DDR_D.unit_size, ")
        sql.AppendLine("			coalesce(DDR01.price, 0) as `基本料金`, ")
        sql.AppendLine("			coalesce(DDR12.price, 0) as `規格外料金`, ")
        sql.AppendLine("			coalesce(DDR02.price, 0) as `割増料金`, ")
        sql.AppendLine("			coalesce(DDR03.price, 0) as `荷待料金`, ")
        sql.AppendLine("			coalesce(DDR04.price, 0) as `代行手数料`, ")
        sql.AppendLine()
        sql.AppendLine("			coalesce(DDR05.price, 0) as `荷扱料金`, ")
        sql.AppendLine("			coalesce(DDR06.price, 0) as `宵積保管料`, ")
        sql.AppendLine("			coalesce(DDR07.price, 0) as `立寄料金`, ")
        sql.AppendLine("			coalesce(DDR08.price, 0) as `助手料金`, ")
        sql.AppendLine()
        sql.AppendLine("			coalesce(DDR09.price, 0) as `付加料金`, ")
        sql.AppendLine("			coalesce(DDR10.price, 0) as `その他料金`, ")
        sql.AppendLine("			coalesce(DDR11.price, 0) as `キャンセル料金`, ")
        sql.AppendLine()
        sql.AppendLine("			coalesce(DDR15.price, 0) as `常駐/定期便超過料金(時間)`, ")
        sql.AppendLine("			coalesce(DDR16.price, 0) as `常駐/定期便超過料金(距離)`, ")
        sql.AppendLine("			coalesce(DDR17.price, 0) as `常駐/定期便一便金額`, ")
        sql.AppendLine("			coalesce(DDR18.price, 0) as `常駐/定期便月極金額`, ")
        sql.AppendLine()
        sql.AppendLine("			coalesce(DDR21.price, 0) as `発送料金(立替)`, ")
        sql.AppendLine("			coalesce(DDR22.price, 0) as `現地配達料(立替)`, ")
        sql.AppendLine("			coalesce(DDR23.price, 0) as `高速料金(立替)`, ")
        sql.AppendLine("			coalesce(DDR24.price, 0) as `交通宿泊費(立替)`, ")
        sql.AppendLine("			coalesce(DDR25.price, 0) as `付加料金(立替)`, ")
        sql.AppendLine("			coalesce(DDR26.price, 0) as `その他料金(立替)`, ")
        sql.AppendLine()
        sql.AppendLine("			coalesce(DDR19.price, 0) as `売上小計`, ")
        sql.AppendLine("			coalesce(DDR29.price, 0) as `立替小計(非課税)`, ")
        sql.AppendLine("			coalesce(DDR40.price, 0) as `顧客値引`, ")
        sql.AppendLine("			coalesce(DDR41.price, 0) as `消費税`, ")
        sql.AppendLine("			coalesce(DDR42.price, 0) as `値引`, ")
        sql.AppendLine("			coalesce(DDR49.price, 0) as `合計`, ")

        '' システム設定[ドライバー名・車番を請求明細書に表示するか] が ON の時、請求明細書にドライバーを表示する
        If SystemInfo.IsVisibleDriverNameOnBillDetail Then
            ' TRIM removes the separating space when one side is missing. Number "12" with no
            ' rider gives "12", and neither side present gives an empty string.
            sql.AppendLine("			trim( concat( coalesce(ddn.number, ''), ' ', coalesce(mr.rider_mei, '') ) ) as driver_and_number, ")
        End If

        sql.AppendLine()
        sql.AppendLine("			coalesce(DDR78.price, 0) as `入金`, ")
        sql.AppendLine()
        sql.AppendLine("			DD.seikyuu_bikou  ")
        sql.AppendLine()
        sql.AppendLine("		-- 伝票 ")
        sql.AppendLine("		from d_denpyou as DD ")
        sql.AppendLine()
        sql.AppendLine("		-- 伝票顧客(請求先) ")
        ' Although this is a left join, the WHERE clause compares DDKA.kokyaku_code to
        ' @account_code. A slip with no order_no -9999 customer row therefore never reaches the
        ' result.
        sql.AppendLine("		left join d_denpyou_kokyaku as DDKA ")
        sql.AppendLine("			on  DD.id = DDKA.denpyou_id ")
        sql.AppendLine("			and DDKA.order_no = -9999 ")
        sql.AppendLine()
        sql.AppendLine("		-- 伝票顧客(荷受先) ")
        ' The slip filters sit in this inner join's ON clause, so they act like WHERE conditions.
        ' They keep slips with status 60, one of the listed payment methods, a qualifying date,
        ' parent_id <= 0 and no delete flag. Slips with no order_no 0 customer row are dropped.
        sql.AppendLine("		inner join d_denpyou_kokyaku as DDK0 ")
        sql.AppendLine("			on  DD.id = DDK0.denpyou_id ")
        sql.AppendLine("			and DDK0.order_no = 0 ")
        sql.AppendLine("			and DD.denpyou_status = 60 ")
        sql.AppendLine("			and DD.shiharai_houhou_id in (0, 2, 3, 11) -- 月極に絞る")
        sql.AppendLine("			and ( ")
        sql.AppendLine("					( DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 150) and ")
        sql.AppendLine("					  DD.account_date between @begin_date and @end_date ) ")
        sql.AppendLine("			or ")
        sql.AppendLine("					( DD.denpyou_shubetsu_id = 210  and ")

        ' In history mode, type 210 slips use the plain begin-end window. Otherwise the lower
        ' bound is LEAST of @begin_date and the day after the latest end_date among this
        ' customer's undeleted bills. If that latest end is the day before @begin_date, the window
        ' is unchanged. If it is weeks earlier, the window starts the day after it. With no bills,
        ' COALESCE falls back to @begin_date.
        If _isHistory Then
            sql.AppendLine("					  DD.account_date between @begin_date and @end_date ) ")
        Else
            sql.AppendLine("					  DD.account_date between ")
            sql.AppendLine("			              -- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
            sql.AppendLine("			              -- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
            sql.AppendLine("			              -- なんでこんなめんどい処理をしてるかというと、 ")
            sql.AppendLine("			              -- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
            sql.AppendLine("			              -- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
            sql.AppendLine("                         least( -- least は引数のうち最小値を返す ")
            sql.AppendLine("			                  coalesce( ")
            sql.AppendLine("				                  (select  ")
            sql.AppendLine("				                     ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
            sql.AppendLine("				                  from  ")
            sql.AppendLine("				                     d_seikyuu DS ")
            sql.AppendLine("				                  where  ")
            sql.AppendLine("				                     DS.account_code = DDKA.kokyaku_code and ")
            sql.AppendLine("				                     DS.sakujo_flg = 0 ), @begin_date ), ")
            sql.AppendLine("				              @begin_date ")
            sql.AppendLine("				          ) ")
            sql.AppendLine("                         and @end_date ) ")
        End If


        ' This closes the OR group, so the widened start applies only to type 210. The other
        ' listed types always use @begin_date.
        sql.AppendLine("				) ")
        sql.AppendLine("			and DD.parent_id <= 0 ")
        sql.AppendLine("			and DD.sakujo_flg = 0 ")
        sql.AppendLine()
        sql.AppendLine("		-- 伝票顧客(依頼主) ")
        sql.AppendLine("		left join d_denpyou_kokyaku as DDKC ")
        sql.AppendLine("			on  DD.id = DDKC.denpyou_id ")
        sql.AppendLine("			and DDKC.order_no = -1 ")
        sql.AppendLine()
        sql.AppendLine("		-- 伝票顧客(荷届先) ")
        ' Because this is an inner join, a slip without an order_no 19 customer row is excluded
        ' entirely, not shown with a blank delivery name.
        sql.AppendLine("		inner join d_denpyou_kokyaku as DDK19 ")
        sql.AppendLine("			on  DD.id = DDK19.denpyou_id ")
        sql.AppendLine("			and DDK19.order_no = 19 ")

        ' Only the rider with rider_order_no 1 is joined. The number join has no condition beyond
        ' the slip id, so each matching number row produces its own WK row.
        If SystemInfo.IsVisibleDriverNameOnBillDetail Then
            sql.AppendLine("		-- ドライバー")
            sql.AppendLine("		left join d_denpyou_rider as ddr ")
            sql.AppendLine("			on DD.id = ddr.denpyou_id and ddr.rider_order_no = 1 ")
            sql.AppendLine("		left join m_rider as mr ")
            sql.AppendLine("			on mr.id = ddr.rider_id ")
            sql.AppendLine("		-- 車番")
            sql.AppendLine("		left join d_denpyou_number as ddn ")
            sql.AppendLine("			on DD.id = ddn.denpyou_id ")
        End If

        sql.AppendLine()
        sql.AppendLine("		-- 伝票料金(距離) ")
        ' The amount columns in WK come from DDR01 through DDR78, each matching a single
        ' ryoukin_kubun_id. Adding a charge column means adding both a join here and a coalesced
        ' select entry above.
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR_D ")
        sql.AppendLine("			on DD.id = DDR_D.denpyou_id and DDR_D.ryoukin_kubun_id = 1 ")
        sql.AppendLine("		-- 基本料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR01 ")
        sql.AppendLine("			on DD.id = DDR01.denpyou_id and DDR01.ryoukin_kubun_id = 1 ")
        sql.AppendLine("		-- 規格外料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR12 ")
        sql.AppendLine("			on DD.id = DDR12.denpyou_id and DDR12.ryoukin_kubun_id = 12 ")
        sql.AppendLine("		-- 割増料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR02 ")
        sql.AppendLine("			on DD.id = DDR02.denpyou_id and DDR02.ryoukin_kubun_id = 2 ")
        sql.AppendLine("		-- 荷待料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR03 ")
        sql.AppendLine("			on DD.id = DDR03.denpyou_id and DDR03.ryoukin_kubun_id = 3 ")
        sql.AppendLine("		-- 代行手数料 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR04 ")
        sql.AppendLine("			on DD.id = DDR04.denpyou_id and DDR04.ryoukin_kubun_id = 4 ")
        sql.AppendLine()
        sql.AppendLine("		-- 荷扱料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR05 ")
        sql.AppendLine("			on DD.id = DDR05.denpyou_id and DDR05.ryoukin_kubun_id = 5 ")
        sql.AppendLine("		-- 宵積保管料 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR06 ")
        sql.AppendLine("			on DD.id = DDR06.denpyou_id and DDR06.ryoukin_kubun_id = 6 ")
        sql.AppendLine("		-- 立寄料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR07 ")
        sql.AppendLine("			on DD.id = DDR07.denpyou_id and DDR07.ryoukin_kubun_id = 7 ")
        sql.AppendLine("		-- 助手料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR08 ")
        sql.AppendLine("			on DD.id = DDR08.denpyou_id and DDR08.ryoukin_kubun_id = 8 ")
        sql.AppendLine()
        sql.AppendLine("		-- 付加料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR09 ")
        sql.AppendLine("			on DD.id = DDR09.denpyou_id and DDR09.ryoukin_kubun_id = 9 ")
        sql.AppendLine("		-- その他料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR10 ")
        sql.AppendLine("			on DD.id = DDR10.denpyou_id and DDR10.ryoukin_kubun_id = 10 ")
        sql.AppendLine("		-- キャンセル料金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR11 ")
        sql.AppendLine("			on DD.id = DDR11.denpyou_id and DDR11.ryoukin_kubun_id = 11 ")
        sql.AppendLine()
        sql.AppendLine("		-- 常駐便超過料金_時間 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR15 ")
        sql.AppendLine("			on DD.id = DDR15.denpyou_id and DDR15.ryoukin_kubun_id = 15 ")
        sql.AppendLine("		-- 常駐便超過料金_距離 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR16 ")
        sql.AppendLine("			on DD.id = DDR16.denpyou_id and DDR16.ryoukin_kubun_id = 16 ")
        sql.AppendLine("		-- 常駐便一便金額 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR17 ")
        sql.AppendLine("			on DD.id = DDR17.denpyou_id and DDR17.ryoukin_kubun_id = 17 ")
        sql.AppendLine("		-- 常駐便月極金額 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR18 ")
        sql.AppendLine("			on DD.id = DDR18.denpyou_id and DDR18.ryoukin_kubun_id = 18 ")
        sql.AppendLine()
        sql.AppendLine("		-- 発送料金(立替) ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR21 ")
        sql.AppendLine("			on DD.id = DDR21.denpyou_id and DDR21.ryoukin_kubun_id = 21 ")
        sql.AppendLine("		-- 現地配達料(立替) ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR22 ")
        sql.AppendLine("			on DD.id = DDR22.denpyou_id and DDR22.ryoukin_kubun_id = 22 ")
        sql.AppendLine("		-- 高速料金(立替) ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR23 ")
        sql.AppendLine("			on DD.id = DDR23.denpyou_id and DDR23.ryoukin_kubun_id = 23 ")
        sql.AppendLine("		-- 交通宿泊費(立替) ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR24 ")
        sql.AppendLine("			on DD.id = DDR24.denpyou_id and DDR24.ryoukin_kubun_id = 24 ")
        sql.AppendLine("		-- 付加料金(立替) ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR25 ")
        sql.AppendLine("			on DD.id = DDR25.denpyou_id and DDR25.ryoukin_kubun_id = 25 ")
        sql.AppendLine("		-- その他料金(立替) ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR26 ")
        sql.AppendLine("			on DD.id = DDR26.denpyou_id and DDR26.ryoukin_kubun_id = 26 ")
        sql.AppendLine()
        sql.AppendLine("		-- 売上小計 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR19 ")
        sql.AppendLine("			on DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19 ")
        sql.AppendLine("		-- 立替小計(非課税) ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR29 ")
        sql.AppendLine("			on DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29 ")
        sql.AppendLine("		-- 顧客値引 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR40 ")
        sql.AppendLine("			on DD.id = DDR40.denpyou_id and DDR40.ryoukin_kubun_id = 40 ")
        sql.AppendLine("		-- 消費税 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR41 ")
        sql.AppendLine("			on DD.id = DDR41.denpyou_id and DDR41.ryoukin_kubun_id = 41 ")
        sql.AppendLine("		-- 値引 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR42 ")
        sql.AppendLine("			on DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42 ")
        sql.AppendLine("		-- 合計 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR49 ")
        sql.AppendLine("			on DD.id = DDR49.denpyou_id and DDR49.ryoukin_kubun_id = 49 ")
        sql.AppendLine()
        sql.AppendLine("		-- 入金 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as DDR78 ")
        sql.AppendLine("			on DD.id = DDR78.denpyou_id and DDR78.ryoukin_kubun_id = 78 ")
        sql.AppendLine()
        sql.AppendLine("		-- 顧客コード ")
        sql.AppendLine("		-- 請求データなし ")
        ' The billing customer code filter is the only WHERE condition besides the bill-link test
        ' below; the date and status filters live in the DDK0 join.
        sql.AppendLine("		where DDKA.kokyaku_code = @account_code ")

        ' History mode keeps only slips already linked to an undeleted bill for this account, and
        ' the other mode keeps only slips with no such link. A slip whose only bill has a nonzero
        ' sakujo_flg therefore counts as unbilled again.
        If _isHistory Then
            sql.AppendLine("		and exists ( ")
        Else
            sql.AppendLine("		and not exists ( ")
        End If

        sql.AppendLine("				select * from d_seikyuu_to_denpyou as DSD ")
        sql.AppendLine("				inner join d_seikyuu as DS ")
        sql.AppendLine("				on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
        sql.AppendLine("				where DD.id = DSD.denpyou_id ")
        sql.AppendLine("				and DS.account_code = @account_code ")
        sql.AppendLine("		) ")
        sql.AppendLine(") as WK ")
        sql.AppendLine()
        sql.AppendLine("-- 料金基本マスタ(重複データ除く) ")
        ' DISTINCT removes identical pattern rows. A pattern_id that carries two different names
        ' still matches twice, giving that slip two output rows.
        sql.AppendLine("left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) as MRK ")
        sql.AppendLine("		on WK.pattern_id = MRK.pattern_id ")

        sql.AppendLine("-- アイテム(伝票種別ID) ")
        ' Item rows with id 4 supply the slip-type display text, matched on sub_id.
        sql.AppendLine("left join item as IM4 ")
        sql.AppendLine("		on IM4.id = 4 ")
        sql.AppendLine("		and WK.denpyou_shubetsu_id = IM4.sub_id ")

        sql.AppendLine("-- 定期便 ")
        sql.AppendLine("left join b_teikibin BT ")
        sql.AppendLine("		on BT.id = WK.teikibin_id ")

        ' Rows are sorted ascending by the day-only account date and then by slip code.
        sql.AppendLine("order by ")
        sql.AppendLine("		WK.account_date asc, WK.denpyou_code asc ")

        ' The three parameters are bound by name instead of pasted into the text. The begin and
        ' end dates are used both in the main window and in the LEAST expression.
        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString())

            cmd.Parameters.AddWithValue("@account_code", _statement.AccountCode)
            cmd.Parameters.AddWithValue("@begin_date", _statement.BeginDate)
            cmd.Parameters.AddWithValue("@end_date", _statement.EndDate)

            ' The connection exists only for this single fetch and is disposed before the table is
            ' returned.
            Using cnn = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)

                ret = cnn.GetDataTable(cmd)

            End Using
        End Using

        Return ret
    End Function

    ''' <summary>
    ''' The grid selection must change first. SetBiller reads the parent grid's CurrentRow, so
    ''' calling it earlier would use the previous row. CanRegist is then recomputed, so history
    ''' statements cannot be registered.
    ''' </summary>
    Private Sub MovePrevious()

        Me._parentGrid.PreviousRowSelected()


        SetStatement()
        SetBiller()
        SetData()

        SetHeaderInfomation()
        SetPageButtonCaption()
        Me.CanRegist = Not _isHistory
    End Sub


    ''' <summary>
    ''' Mirrors MovePrevious but advances the grid selection. Keep both methods' call order
    ''' identical so the two directions leave the form in the same state.
    ''' </summary>
    Private Sub MoveNext()
        Me._parentGrid.NextRowSelected()

        SetStatement()
        SetBiller()
        SetData()

        SetHeaderInfomation()
        SetPageButtonCaption()
        Me.CanRegist = Not _isHistory
    End Sub

    ''' <summary>
    ''' The form is hidden during preview. Only a true return from PrintPreview closes it. On an
    ''' error or a false return, the Finally block shows and activates the form again. The report is
    ''' disposed before Finally runs.
    ''' </summary>
    Private Sub Print()

        Me.Visible = False
        Dim isClosed = False

        Try

            If _isHistory Then
                ' Only history statements take the submit date from the date control, and it is
                ' set before CreateReport so the report can use it.
                _statement.SubmitDate = DirectCast(dateSubmit, GrapeCity.Win.Editors.GcDateTime).Value.Date()
            End If

            ' The resubmit checkbox has effect only in history mode; a new statement is never
            ' printed as a resubmission.
            Dim isReSubmit = _isHistory AndAlso chkReSubmit.Checked

            Using rpt = CreateReport(isReSubmit)
                isClosed = Belmeren.Mivetia.Reports.ReportWindow.PrintPreview(rpt, "請求明細書発行", Me.OperatorInfo, False)
            End Using

        Catch ex As Exception

            MessageBox.Show(Me, String.Format("印刷処理時にエラーが発生しました。{0}{1}", vbCrLf, ex.Message), "請求明細書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Finally
            If (isClosed) Then
                CloseMe(False)
            Else
                Me.Visible = True
                Me.Activate()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' With detail rows present, ValidateUpdate checks them on a short-lived connection that closes
    ''' before registering. Any message aborts with False after listing the affected slips. An empty
    ''' detail table skips validation and goes straight to registrar.Regist, whose result is
    ''' returned.
    ''' </summary>
    Protected Function Regist() As Boolean

        Dim result = False

        Dim registrar = New BillRegister(_statement, _submit)
        Dim rows = _statement.DetailTable.AsEnumerable()

        If rows.Any() Then
            Dim messages As List(Of String)
            Using cnn = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)
                messages = registrar.ValidateUpdate(cnn, rows)
            End Using

            If messages.Any() Then
                Dim strMessage = String.Join(vbCrLf, messages)
                Belmeren.Tools.Presentation.Windows.MessageWindow.Show("他の端末で更新または削除された伝票があります。下記の伝票を確認ください。", strMessage, "請求書発行", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

                Return result
            End If

        End If

        result = registrar.Regist(OperatorInfo.OperatorId)

        Return result


    End Function

    ''' <summary>
    ''' This is called on every navigation. Removing the handler before adding it keeps exactly one
    ''' subscription no matter how many times it runs. Assigning SelectedValue after the handler is
    ''' attached can raise SelectedValueChanged for the default biller.
    ''' </summary>
    Private Sub SetBiller()

        Me.cboBiller.DisplayMember = "Name"
        Me.cboBiller.ValueMember = "Id"

        Me.cboBiller.DataSource = Billers.Create()

        RemoveHandler cboBiller.SelectedValueChanged, AddressOf Me.cboBiller_SelectedValueChanged
        AddHandler cboBiller.SelectedValueChanged, AddressOf Me.cboBiller_SelectedValueChanged

        '' システム設定の「請求書発行者」を設定する
        Me.cboBiller.SelectedValue = SystemInfo.DefaultBiller


        '' 履歴の時はデータベースの物を使用する
        If Me._isHistory = False Then

            ' _parentGrid must be a GcMultiRow, and its current row must cast to Section with
            ' shime_bi, shiharai_site and shiharai_bi cells, or this throws. DBNull cells fall
            ' back to 30, 1 and 30, so a customer with no closing day is treated as closing on day
            ' 30.
            Dim row As Row = DirectCast(_parentGrid, GcMultiRow).CurrentRow

            ' 支払期日
            _statement.PaymentDate = BillingCommon.GetPaymentDate(_statement.EndDate,
                                                                  Convert.ToInt32(If(IsDBNull(DirectCast(row, Section)("shime_bi").Value), 30, DirectCast(row, Section)("shime_bi").Value)),
                                                                  Convert.ToInt32(If(IsDBNull(DirectCast(row, Section)("shiharai_site").Value), 1, DirectCast(row, Section)("shiharai_site").Value)),
                                                                  Convert.ToInt32(If(IsDBNull(DirectCast(row, Section)("shiharai_bi").Value), 30, DirectCast(row, Section)("shiharai_bi").Value)))
        End If

    End Sub


End Class
