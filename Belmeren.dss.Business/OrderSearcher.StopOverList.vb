' Builds and runs one MySQL query that returns, for each requested slip id, one wide row: the slip
' id followed by up to ten numbered stop-over blocks read from d_denpyou_kokyaku. The searcher's
' IsCharter and IsClosing flags and the requested count decide whether any query runs at all.
' Otherwise maxCount decides how many 20-column select blocks and matching join groups are
' appended, and the two runs of If blocks must stay in step because each select block names
' aliases that only its own join group defines. The whole select is held in a MySQL session
' variable, then prepared and executed, so that the id list in @ids can be spliced in as literal
' text. The DataTable produced by the database facade is returned as is.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Text
Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports Belmeren.Mivetia.Common

Partial Public NotInheritable Class OrderSearcher

#Region "配車センター依頼 詳細リスト"
    ''' <summary>
    ''' 立寄先をx件抽出する。
    ''' </summary>
    Public Function GetOrderStopAt2(db As MySqlFacade,
                             maxCount As Integer) As DataTable

        ' Stays Nothing on every early exit below, so callers get Nothing rather than an empty
        ' table whenever no query is sent.
        Dim table As DataTable = Nothing

        ' 検索条件が不適切な場合、Nothingを返す
        If Me.IsCharter Then
            Return table
        ElseIf Me.IsClosing Then
            Return table
        ElseIf maxCount = 0 Then
            ' Only zero is refused here; a maxCount above 10 is accepted but yields the same ten
            ' stop blocks as 10, since no block exists past the tenth.
            Return table
        End If

        ' The builder collects three statements that are sent together as one command text: a set
        ' of @sql, a prepare and an execute.
        Dim sql As New StringBuilder
        ' Called before any query text is appended, so whatever it writes into the builder comes
        ' ahead of the set statement.
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)


        ' Everything from here up to the order by sits inside the single-quoted string argument of
        ' concat, which is why every literal quote in the select text is written as \' and why the
        ' text spans many lines of one literal.
        sql.AppendLine("set @sql = concat(' ")
        ' straight_join makes MySQL join the tables in the order they are written, so d_denpyou
        ' drives the join and the stop groups follow in number order.
        sql.AppendLine("select straight_join ")
        ' ここがメインテーブル
        sql.AppendLine("		DD.id as denpyou_id, ")

        ' Each numbered block adds 20 columns for one stop; with maxCount 3 the result has
        ' denpyou_id plus 60 stop columns, 61 in all. The DataTable columns take the alias names
        ' written here.
        If 1 <= maxCount Then
            sql.AppendLine("		-- 立寄先01 ")
            sql.AppendLine("		DDKST01.kokyaku_code as 立寄先01コード, ")
            sql.AppendLine("		DDKST01.kaisha_code as 立寄先01顧客グループコード, ")
            sql.AppendLine("		DDKST01.kokyaku_mei as 立寄先01名, ")
            sql.AppendLine("		DDKST01.kokyaku_mei_kana as 立寄先01名カナ, ")
            ' A missing phone number, like a missing person-in-charge name below, comes back as an
            ' empty string instead of NULL, while the other plain columns keep NULL.
            sql.AppendLine("		coalesce(DDKST01.tel, \'\') as 立寄先01電話番号, ")
            sql.AppendLine("		DDKST01.yuubin_bangou as 立寄先01郵便番号, ")
            ' For stop 01 the inner join on juusho1_id already drops rows where it is NULL, so
            ' this coalesce only shows an effect in the left-joined stops, where an absent stop
            ' yields 0.
            sql.AppendLine("		coalesce(DDKST01.juusho1_id, 0) as 立寄先01都道府県ID, ")
            sql.AppendLine("		DDKST01.juusho2 as 立寄先01住所2, ")
            sql.AppendLine("		DDKST01.juusho3 as 立寄先01住所3, ")
            ' MySQL CONCAT yields NULL when any argument is NULL, so a missing item value, juusho2
            ' or juusho3 makes the whole combined address NULL rather than a partial string. When
            ' all are present but juusho3 is empty, the string ends in the separating space and
            ' TRIM removes it.
            sql.AppendLine("		TRIM(CONCAT(st01_i.value, DDKST01.juusho2, \' \', DDKST01.juusho3)) as 立寄先01住所, ")
            sql.AppendLine("		DDKST01.shiten_mei as 立寄先01支店名, ")
            sql.AppendLine("		DDKST01.busho_mei as 立寄先01部署名, ")
            sql.AppendLine("		coalesce(DDKST01.tantousha_mei, \'\') as 立寄先01担当者名, ")
            sql.AppendLine("		DDKST01.bikou as 立寄先01備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先01予定完了 ")
            ' date_format renders year/month/day hour:minute with no seconds; a NULL date,
            ' including one from an absent left-joined stop, becomes an empty string through
            ' coalesce.
            sql.AppendLine("		coalesce(date_format( DDKST01.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先01予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST01.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先01完了日時, ")
            ' reserve01 comes from a left join, so a reserve_flg without a matching item row gives
            ' an empty string here rather than dropping the slip.
            sql.AppendLine("		coalesce(reserve01.value, \'\') as 立寄先01指定, ")
            sql.AppendLine("		DDKST01.receipt_person as 立寄先01受取人名, ")
            ' MySQL IF treats 0 and NULL as false, so sex_id 0 or NULL gives an empty string, 1
            ' gives 男, and any other non-zero value, e.g. 2, gives 女.
            sql.AppendLine("		IF(DDKST01.sex_id, case when (DDKST01.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先01受取人性別, ")
            ' Same three-way pattern for sign_id: 0 or NULL gives empty, 1 gives サイン, any other
            ' non-zero value gives ハンコ. This last column of the block carries no trailing comma.
            sql.AppendLine("		IF(DDKST01.sign_id, case when (DDKST01.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先01印 ")
        End If

        ' From the second block on, the separating comma is appended first, so whichever block is
        ' last leaves the select list ending without a comma before from.
        If 2 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先02 ")
            sql.AppendLine("		DDKST02.kokyaku_code as 立寄先02コード, ")
            sql.AppendLine("		DDKST02.kaisha_code as 立寄先02顧客グループコード, ")
            sql.AppendLine("		DDKST02.kokyaku_mei as 立寄先02名, ")
            sql.AppendLine("		DDKST02.kokyaku_mei_kana as 立寄先02名カナ, ")
            sql.AppendLine("		coalesce(DDKST02.tel, \'\') as 立寄先02電話番号, ")
            sql.AppendLine("		DDKST02.yuubin_bangou as 立寄先02郵便番号, ")
            sql.AppendLine("		coalesce(DDKST02.juusho1_id, 0) as 立寄先02都道府県ID, ")
            sql.AppendLine("		DDKST02.juusho2 as 立寄先02住所2, ")
            sql.AppendLine("		DDKST02.juusho3 as 立寄先02住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st02_i.value, DDKST02.juusho2, \' \', DDKST02.juusho3)) as 立寄先02住所, ")
            sql.AppendLine("		DDKST02.shiten_mei as 立寄先02支店名, ")
            sql.AppendLine("		DDKST02.busho_mei as 立寄先02部署名, ")
            sql.AppendLine("		coalesce(DDKST02.tantousha_mei, \'\') as 立寄先02担当者名, ")
            sql.AppendLine("		DDKST02.bikou as 立寄先02備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先02予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST02.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先02予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST02.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先02完了日時, ")
            sql.AppendLine("		coalesce(reserve02.value, \'\') as 立寄先02指定, ")
            sql.AppendLine("		DDKST02.receipt_person as 立寄先02受取人名, ")
            sql.AppendLine("		IF(DDKST02.sex_id, case when (DDKST02.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先02受取人性別, ")
            sql.AppendLine("		IF(DDKST02.sign_id, case when (DDKST02.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先02印 ")
        End If

        ' Blocks 3 to 10 repeat block 2 with only the number changed; a new column has to be added
        ' to every block in the same position so each stop keeps an identical set.
        If 3 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先03 ")
            sql.AppendLine("		DDKST03.kokyaku_code as 立寄先03コード, ")
            sql.AppendLine("		DDKST03.kaisha_code as 立寄先03顧客グループコード, ")
            sql.AppendLine("		DDKST03.kokyaku_mei as 立寄先03名, ")
            sql.AppendLine("		DDKST03.kokyaku_mei_kana as 立寄先03名カナ, ")
            sql.AppendLine("		coalesce(DDKST03.tel, \'\') as 立寄先03電話番号, ")
            sql.AppendLine("		DDKST03.yuubin_bangou as 立寄先03郵便番号, ")
            sql.AppendLine("		coalesce(DDKST03.juusho1_id, 0) as 立寄先03都道府県ID, ")
            sql.AppendLine("		DDKST03.juusho2 as 立寄先03住所2, ")
            sql.AppendLine("		DDKST03.juusho3 as 立寄先03住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st03_i.value, DDKST03.juusho2, \' \', DDKST03.juusho3)) as 立寄先03住所, ")
            sql.AppendLine("		DDKST03.shiten_mei as 立寄先03支店名, ")
            sql.AppendLine("		DDKST03.busho_mei as 立寄先03部署名, ")
            sql.AppendLine("		coalesce(DDKST03.tantousha_mei, \'\') as 立寄先03担当者名, ")
            sql.AppendLine("		DDKST03.bikou as 立寄先03備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先03予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST03.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先03予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST03.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先03完了日時, ")
            sql.AppendLine("		coalesce(reserve03.value, \'\') as 立寄先03指定, ")
            sql.AppendLine("		DDKST03.receipt_person as 立寄先03受取人名, ")
            sql.AppendLine("		IF(DDKST03.sex_id, case when (DDKST03.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先03受取人性別, ")
            sql.AppendLine("		IF(DDKST03.sign_id, case when (DDKST03.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先03印 ")
        End If

        If 4 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先04 ")
            sql.AppendLine("		DDKST04.kokyaku_code as 立寄先04コード, ")
            sql.AppendLine("		DDKST04.kaisha_code as 立寄先04顧客グループコード, ")
            sql.AppendLine("		DDKST04.kokyaku_mei as 立寄先04名, ")
            sql.AppendLine("		DDKST04.kokyaku_mei_kana as 立寄先04名カナ, ")
            sql.AppendLine("		coalesce(DDKST04.tel, \'\') as 立寄先04電話番号, ")
            sql.AppendLine("		DDKST04.yuubin_bangou as 立寄先04郵便番号, ")
            sql.AppendLine("		coalesce(DDKST04.juusho1_id, 0) as 立寄先04都道府県ID, ")
            sql.AppendLine("		DDKST04.juusho2 as 立寄先04住所2, ")
            sql.AppendLine("		DDKST04.juusho3 as 立寄先04住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st04_i.value, DDKST04.juusho2, \' \', DDKST04.juusho3)) as 立寄先04住所, ")
            sql.AppendLine("		DDKST04.shiten_mei as 立寄先04支店名, ")
            sql.AppendLine("		DDKST04.busho_mei as 立寄先04部署名, ")
            sql.AppendLine("		coalesce(DDKST04.tantousha_mei, \'\') as 立寄先04担当者名, ")
            sql.AppendLine("		DDKST04.bikou as 立寄先04備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先04予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST04.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先04予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST04.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先04完了日時, ")
            sql.AppendLine("		coalesce(reserve04.value, \'\') as 立寄先04指定, ")
            sql.AppendLine("		DDKST04.receipt_person as 立寄先04受取人名, ")
            sql.AppendLine("		IF(DDKST04.sex_id, case when (DDKST04.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先04受取人性別, ")
            sql.AppendLine("		IF(DDKST04.sign_id, case when (DDKST04.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先04印 ")
        End If

        If 5 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先05 ")
            sql.AppendLine("		DDKST05.kokyaku_code as 立寄先05コード, ")
            sql.AppendLine("		DDKST05.kaisha_code as 立寄先05顧客グループコード, ")
            sql.AppendLine("		DDKST05.kokyaku_mei as 立寄先05名, ")
            sql.AppendLine("		DDKST05.kokyaku_mei_kana as 立寄先05名カナ, ")
            sql.AppendLine("		coalesce(DDKST05.tel, \'\') as 立寄先05電話番号, ")
            sql.AppendLine("		DDKST05.yuubin_bangou as 立寄先05郵便番号, ")
            sql.AppendLine("		coalesce(DDKST05.juusho1_id, 0) as 立寄先05都道府県ID, ")
            sql.AppendLine("		DDKST05.juusho2 as 立寄先05住所2, ")
            sql.AppendLine("		DDKST05.juusho3 as 立寄先05住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st05_i.value, DDKST05.juusho2, \' \', DDKST05.juusho3)) as 立寄先05住所, ")
            sql.AppendLine("		DDKST05.shiten_mei as 立寄先05支店名, ")
            sql.AppendLine("		DDKST05.busho_mei as 立寄先05部署名, ")
            sql.AppendLine("		coalesce(DDKST05.tantousha_mei, \'\') as 立寄先05担当者名, ")
            sql.AppendLine("		DDKST05.bikou as 立寄先05備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先05予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST05.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先05予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST05.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先05完了日時, ")
            sql.AppendLine("		coalesce(reserve05.value, \'\') as 立寄先05指定, ")
            sql.AppendLine("		DDKST05.receipt_person as 立寄先05受取人名, ")
            sql.AppendLine("		IF(DDKST05.sex_id, case when (DDKST05.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先05受取人性別, ")
            sql.AppendLine("		IF(DDKST05.sign_id, case when (DDKST05.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先05印 ")
        End If

        If 6 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先06 ")
            sql.AppendLine("		DDKST06.kokyaku_code as 立寄先06コード, ")
            sql.AppendLine("		DDKST06.kaisha_code as 立寄先06顧客グループコード, ")
            sql.AppendLine("		DDKST06.kokyaku_mei as 立寄先06名, ")
            sql.AppendLine("		DDKST06.kokyaku_mei_kana as 立寄先06名カナ, ")
            sql.AppendLine("		coalesce(DDKST06.tel, \'\') as 立寄先06電話番号, ")
            sql.AppendLine("		DDKST06.yuubin_bangou as 立寄先06郵便番号, ")
            sql.AppendLine("		coalesce(DDKST06.juusho1_id, 0) as 立寄先06都道府県ID, ")
            sql.AppendLine("		DDKST06.juusho2 as 立寄先06住所2, ")
            sql.AppendLine("		DDKST06.juusho3 as 立寄先06住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st06_i.value, DDKST06.juusho2, \' \', DDKST06.juusho3)) as 立寄先06住所, ")
            sql.AppendLine("		DDKST06.shiten_mei as 立寄先06支店名, ")
            sql.AppendLine("		DDKST06.busho_mei as 立寄先06部署名, ")
            sql.AppendLine("		coalesce(DDKST06.tantousha_mei, \'\') as 立寄先06担当者名, ")
            sql.AppendLine("		DDKST06.bikou as 立寄先06備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先06予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST06.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先06予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST06.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先06完了日時, ")
            sql.AppendLine("		coalesce(reserve06.value, \'\') as 立寄先06指定, ")
            sql.AppendLine("		DDKST06.receipt_person as 立寄先06受取人名, ")
            sql.AppendLine("		IF(DDKST06.sex_id, case when (DDKST06.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先06受取人性別, ")
            sql.AppendLine("		IF(DDKST06.sign_id, case when (DDKST06.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先06印 ")
        End If

        If 7 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先07 ")
            sql.AppendLine("		DDKST07.kokyaku_code as 立寄先07コード, ")
            sql.AppendLine("		DDKST07.kaisha_code as 立寄先07顧客グループコード, ")
            sql.AppendLine("		DDKST07.kokyaku_mei as 立寄先07名, ")
            sql.AppendLine("		DDKST07.kokyaku_mei_kana as 立寄先07名カナ, ")
            sql.AppendLine("		coalesce(DDKST07.tel, \'\') as 立寄先07電話番号, ")
            sql.AppendLine("		DDKST07.yuubin_bangou as 立寄先07郵便番号, ")
            sql.AppendLine("		coalesce(DDKST07.juusho1_id, 0) as 立寄先07都道府県ID, ")
            sql.AppendLine("		DDKST07.juusho2 as 立寄先07住所2, ")
            sql.AppendLine("		DDKST07.juusho3 as 立寄先07住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st07_i.value, DDKST07.juusho2, \' \', DDKST07.juusho3)) as 立寄先07住所, ")
            sql.AppendLine("		DDKST07.shiten_mei as 立寄先07支店名, ")
            sql.AppendLine("		DDKST07.busho_mei as 立寄先07部署名, ")
            sql.AppendLine("		coalesce(DDKST07.tantousha_mei, \'\') as 立寄先07担当者名, ")
            sql.AppendLine("		DDKST07.bikou as 立寄先07備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先07予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST07.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先07予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST07.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先07完了日時, ")
            sql.AppendLine("		coalesce(reserve07.value, \'\') as 立寄先07指定, ")
            sql.AppendLine("		DDKST07.receipt_person as 立寄先07受取人名, ")
            sql.AppendLine("		IF(DDKST07.sex_id, case when (DDKST07.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先07受取人性別, ")
            sql.AppendLine("		IF(DDKST07.sign_id, case when (DDKST07.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先07印 ")
        End If

        If 8 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先08 ")
            sql.AppendLine("		DDKST08.kokyaku_code as 立寄先08コード, ")
            sql.AppendLine("		DDKST08.kaisha_code as 立寄先08顧客グループコード, ")
            sql.AppendLine("		DDKST08.kokyaku_mei as 立寄先08名, ")
            sql.AppendLine("		DDKST08.kokyaku_mei_kana as 立寄先08名カナ, ")
            sql.AppendLine("		coalesce(DDKST08.tel, \'\') as 立寄先08電話番号, ")
            sql.AppendLine("		DDKST08.yuubin_bangou as 立寄先08郵便番号, ")
            sql.AppendLine("		coalesce(DDKST08.juusho1_id, 0) as 立寄先08都道府県ID, ")
            sql.AppendLine("		DDKST08.juusho2 as 立寄先08住所2, ")
            sql.AppendLine("		DDKST08.juusho3 as 立寄先08住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st08_i.value, DDKST08.juusho2, \' \', DDKST08.juusho3)) as 立寄先08住所, ")
            sql.AppendLine("		DDKST08.shiten_mei as 立寄先08支店名, ")
            sql.AppendLine("		DDKST08.busho_mei as 立寄先08部署名, ")
            sql.AppendLine("		coalesce(DDKST08.tantousha_mei, \'\') as 立寄先08担当者名, ")
            sql.AppendLine("		DDKST08.bikou as 立寄先08備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先08予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST08.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先08予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST08.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先08完了日時, ")
            sql.AppendLine("		coalesce(reserve08.value, \'\') as 立寄先08指定, ")
            sql.AppendLine("		DDKST08.receipt_person as 立寄先08受取人名, ")
            sql.AppendLine("		IF(DDKST08.sex_id, case when (DDKST08.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先08受取人性別, ")
            sql.AppendLine("		IF(DDKST08.sign_id, case when (DDKST08.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先08印 ")
        End If

        If 9 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先09 ")
            sql.AppendLine("		DDKST09.kokyaku_code as 立寄先09コード, ")
            sql.AppendLine("		DDKST09.kaisha_code as 立寄先09顧客グループコード, ")
            sql.AppendLine("		DDKST09.kokyaku_mei as 立寄先09名, ")
            sql.AppendLine("		DDKST09.kokyaku_mei_kana as 立寄先09名カナ, ")
            sql.AppendLine("		coalesce(DDKST09.tel, \'\') as 立寄先09電話番号, ")
            sql.AppendLine("		DDKST09.yuubin_bangou as 立寄先09郵便番号, ")
            sql.AppendLine("		coalesce(DDKST09.juusho1_id, 0) as 立寄先09都道府県ID, ")
            sql.AppendLine("		DDKST09.juusho2 as 立寄先09住所2, ")
            sql.AppendLine("		DDKST09.juusho3 as 立寄先09住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st09_i.value, DDKST09.juusho2, \' \', DDKST09.juusho3)) as 立寄先09住所, ")
            sql.AppendLine("		DDKST09.shiten_mei as 立寄先09支店名, ")
            sql.AppendLine("		DDKST09.busho_mei as 立寄先09部署名, ")
            sql.AppendLine("		coalesce(DDKST09.tantousha_mei, \'\') as 立寄先09担当者名, ")
            sql.AppendLine("		DDKST09.bikou as 立寄先09備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先09予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST09.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先09予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST09.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先09完了日時, ")
            sql.AppendLine("		coalesce(reserve09.value, \'\') as 立寄先09指定, ")
            sql.AppendLine("		DDKST09.receipt_person as 立寄先09受取人名, ")
            sql.AppendLine("		IF(DDKST09.sex_id, case when (DDKST09.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先09受取人性別, ")
            sql.AppendLine("		IF(DDKST09.sign_id, case when (DDKST09.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先09印 ")
        End If

        If 10 <= maxCount Then
            sql.AppendLine(",")
            sql.AppendLine("		-- 立寄先10 ")
            sql.AppendLine("		DDKST10.kokyaku_code as 立寄先10コード, ")
            sql.AppendLine("		DDKST10.kaisha_code as 立寄先10顧客グループコード, ")
            sql.AppendLine("		DDKST10.kokyaku_mei as 立寄先10名, ")
            sql.AppendLine("		DDKST10.kokyaku_mei_kana as 立寄先10名カナ, ")
            sql.AppendLine("		coalesce(DDKST10.tel, \'\') as 立寄先10電話番号, ")
            sql.AppendLine("		DDKST10.yuubin_bangou as 立寄先10郵便番号, ")
            sql.AppendLine("		coalesce(DDKST10.juusho1_id, 0) as 立寄先10都道府県ID, ")
            sql.AppendLine("		DDKST10.juusho2 as 立寄先10住所2, ")
            sql.AppendLine("		DDKST10.juusho3 as 立寄先10住所3, ")
            sql.AppendLine("		TRIM(CONCAT(st10_i.value, DDKST10.juusho2, \' \', DDKST10.juusho3)) as 立寄先10住所, ")
            sql.AppendLine("		DDKST10.shiten_mei as 立寄先10支店名, ")
            sql.AppendLine("		DDKST10.busho_mei as 立寄先10部署名, ")
            sql.AppendLine("		coalesce(DDKST10.tantousha_mei, \'\') as 立寄先10担当者名, ")
            sql.AppendLine("		DDKST10.bikou as 立寄先10備考, ")
            sql.AppendLine()
            sql.AppendLine("		-- 立寄先10予定完了 ")
            sql.AppendLine("		coalesce(date_format( DDKST10.yotei_date,   \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先10予定日時, ")
            sql.AppendLine("		coalesce(date_format( DDKST10.kanryou_date, \'%Y/%m/%d %H:%i\' ), \'\') as 立寄先10完了日時, ")
            sql.AppendLine("		coalesce(reserve10.value, \'\') as 立寄先10指定, ")
            sql.AppendLine("		DDKST10.receipt_person as 立寄先10受取人名, ")
            ' Lowercase if is the same function as IF in the other blocks, since MySQL function
            ' names are not case-sensitive.
            sql.AppendLine("		if(DDKST10.sex_id, case when (DDKST10.sex_id = 1) then \'男\' else \'女\' end, \'\') as 立寄先10受取人性別, ")
            sql.AppendLine("		if(DDKST10.sign_id, case when (DDKST10.sign_id = 1) then \'サイン\' else \'ハンコ\' end, \'\') as 立寄先10印 ")
        End If

        ' The join groups below are appended under exactly the same counts as the select blocks
        ' above; a select block without its join group would name an undefined alias such as
        ' DDKST04.
        sql.AppendLine("from d_denpyou DD ")

        If 1 <= maxCount Then
            sql.AppendLine("	-- 立寄先01 ")
            ' Stop 01 is the only inner join: a slip with no order_no 1 row, or whose juusho1_id
            ' has no item row with id 24, produces no row at all, whatever later stops exist.
            sql.AppendLine("	inner join d_denpyou_kokyaku DDKST01 ")
            ' order_no 01 is the numeric literal 1, so each alias picks the stop row with that
            ' position number for the slip.
            sql.AppendLine("		on DD.id = DDKST01.denpyou_id and DDKST01.order_no = 01 ")
            sql.AppendLine("	inner join item st01_i ")
            ' The st01_i alias supplies the value placed in front of juusho2 in the combined
            ' address column.
            sql.AppendLine("		on DDKST01.juusho1_id = st01_i.sub_id and st01_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve01 ")
            ' Matched on reserve_flg against item rows with id 40; a left join, so an unmatched
            ' flag only empties the 指定 column.
            sql.AppendLine("       on reserve01.id = 40 and reserve01.sub_id = DDKST01.reserve_flg ")
        End If

        If 2 <= maxCount Then
            sql.AppendLine("	-- 立寄先02 ")
            ' Stops 02 onward are left joins, so a slip with fewer stops than maxCount still
            ' appears, and the missing stop's columns are NULL or the coalesce defaults.
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST02 ")
            sql.AppendLine("		on DD.id = DDKST02.denpyou_id and DDKST02.order_no = 02 ")
            ' Also a left join, so unlike stop 01 a stop whose juusho1_id has no item row keeps
            ' its other columns, with a NULL combined address.
            sql.AppendLine("	left join item st02_i ")
            sql.AppendLine("		on DDKST02.juusho1_id = st02_i.sub_id and st02_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve02 ")
            sql.AppendLine("       on reserve02.id = 40 and reserve02.sub_id = DDKST02.reserve_flg ")
        End If

        If 3 <= maxCount Then
            sql.AppendLine("	-- 立寄先03 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST03 ")
            sql.AppendLine("		on DD.id = DDKST03.denpyou_id and DDKST03.order_no = 03 ")
            sql.AppendLine("	left join item st03_i ")
            sql.AppendLine("		on DDKST03.juusho1_id = st03_i.sub_id and st03_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve03 ")
            sql.AppendLine("       on reserve03.id = 40 and reserve03.sub_id = DDKST03.reserve_flg ")
        End If

        If 4 <= maxCount Then
            sql.AppendLine("	-- 立寄先04 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST04 ")
            sql.AppendLine("		on DD.id = DDKST04.denpyou_id and DDKST04.order_no = 04 ")
            sql.AppendLine("	left join item st04_i ")
            sql.AppendLine("		on DDKST04.juusho1_id = st04_i.sub_id and st04_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve04 ")
            sql.AppendLine("       on reserve04.id = 40 and reserve04.sub_id = DDKST04.reserve_flg ")
        End If

        If 5 <= maxCount Then
            sql.AppendLine("	-- 立寄先05 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST05 ")
            sql.AppendLine("		on DD.id = DDKST05.denpyou_id and DDKST05.order_no = 05 ")
            sql.AppendLine("	left join item st05_i ")
            sql.AppendLine("		on DDKST05.juusho1_id = st05_i.sub_id and st05_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve05 ")
            sql.AppendLine("       on reserve05.id = 40 and reserve05.sub_id = DDKST05.reserve_flg ")
        End If

        If 6 <= maxCount Then
            sql.AppendLine("	-- 立寄先06 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST06 ")
            sql.AppendLine("		on DD.id = DDKST06.denpyou_id and DDKST06.order_no = 06 ")
            sql.AppendLine("	left join item st06_i ")
            sql.AppendLine("		on DDKST06.juusho1_id = st06_i.sub_id and st06_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve06 ")
            sql.AppendLine("       on reserve06.id = 40 and reserve06.sub_id = DDKST06.reserve_flg ")
        End If

        If 7 <= maxCount Then
            sql.AppendLine("	-- 立寄先07 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST07 ")
            sql.AppendLine("		on DD.id = DDKST07.denpyou_id and DDKST07.order_no = 07 ")
            sql.AppendLine("	left join item st07_i ")
            sql.AppendLine("		on DDKST07.juusho1_id = st07_i.sub_id and st07_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve07 ")
            sql.AppendLine("       on reserve07.id = 40 and reserve07.sub_id = DDKST07.reserve_flg ")
        End If

        If 8 <= maxCount Then
            sql.AppendLine("	-- 立寄先08 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST08 ")
            sql.AppendLine("		on DD.id = DDKST08.denpyou_id and DDKST08.order_no = 08 ")
            sql.AppendLine("	left join item st08_i ")
            sql.AppendLine("		on DDKST08.juusho1_id = st08_i.sub_id and st08_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve08 ")
            sql.AppendLine("       on reserve08.id = 40 and reserve08.sub_id = DDKST08.reserve_flg ")
        End If

        If 9 <= maxCount Then
            sql.AppendLine("	-- 立寄先09 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST09 ")
            sql.AppendLine("		on DD.id = DDKST09.denpyou_id and DDKST09.order_no = 09 ")
            sql.AppendLine("	left join item st09_i ")
            sql.AppendLine("		on DDKST09.juusho1_id = st09_i.sub_id and st09_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve09 ")
            sql.AppendLine("       on reserve09.id = 40 and reserve09.sub_id = DDKST09.reserve_flg ")
        End If

        ' Tenth and final join group; it pairs with the tenth select block and sets the ceiling
        ' for any maxCount.
        If 10 <= maxCount Then
            sql.AppendLine("	-- 立寄先10 ")
            sql.AppendLine("	left join d_denpyou_kokyaku DDKST10 ")
            sql.AppendLine("		on DD.id = DDKST10.denpyou_id and DDKST10.order_no = 10 ")
            sql.AppendLine("	left join item st10_i ")
            sql.AppendLine("		on DDKST10.juusho1_id = st10_i.sub_id and st10_i.id = 24 ")
            sql.AppendLine("   -- 指定時刻 ")
            sql.AppendLine("   left join item reserve10 ")
            sql.AppendLine("       on reserve10.id = 40 and reserve10.sub_id = DDKST10.reserve_flg ")
        End If

        ' The id list is concatenated into the statement as raw text, so @ids must hold a
        ' comma-separated list of numeric ids. This method never assigns it, and when it is NULL,
        ' ifnull turns the filter into in (0), which matches only a slip id of 0. Splicing text is
        ' why the query goes through a prepared statement rather than binding the list.
        sql.AppendLine("where DD.id in (', ifnull(@ids, '0'), ') ")

        ' Rows come back one per matching slip in ascending id order; the closing quote and
        ' parenthesis end the concat argument opened at set @sql.
        sql.AppendLine("order by DD.id; '); ")
        ' prepare parses the text assembled in @sql and execute produces the result set; both run
        ' in the same command as the set statement, so they share its session variable.
        sql.AppendLine("prepare stmt from @sql;")
        sql.AppendLine("execute stmt;")

        ' The command is created with text only; the Using block disposes it once GetDataTable
        ' returns or throws.
        Using cmd As New MySqlCommand(sql.ToString)
            ' The table from the facade becomes the return value, with one row per slip and 1 + 20
            ' × min(maxCount, 10) columns for a positive maxCount.
            table = db.GetDataTable(cmd)
        End Using

        ' Reached only after the query has run; the early exits above return the unassigned
        ' Nothing instead.
        Return table

    End Function


#End Region


End Class
