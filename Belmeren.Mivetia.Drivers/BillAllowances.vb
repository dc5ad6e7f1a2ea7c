' Reads, creates and saves per-driver allowance lines for bills, stored in
' d_seikyuu_driver_allowance and returned as BillAllowance items in an ObservableCollection. A row
' whose seikyuu_id is 0 is a pending line that is not yet attached to a bill. The Create overloads
' merge pending rows with default lines from the rider allowance master. The Generate overloads
' insert missing pending rows and return only the rows just inserted. GetHistories reads rows by
' bill id, and Update deletes, inserts and updates the rows inside one transaction. Every query is
' built as text after DbModule.SetMethodAndDatabaseName and runs through a MySqlFacade.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Text
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports System.Windows
Imports System.Runtime.CompilerServices

''' <summary>
''' Has only Shared members, so callers use it without an instance; NotInheritable stops anyone
''' adding subclasses.
''' </summary>
Public NotInheritable Class BillAllowances
    ''' <summary>
    ''' 下払請求手当一覧を作成する
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Create() As ObservableCollection(Of BillAllowance)
        ' Returns pending rows for all drivers, followed by master defaults for any driver and
        ' allowance-name pair that has no pending row yet, and writes nothing to the database.
        Dim result As New ObservableCollection(Of BillAllowance)
        Dim sql As New StringBuilder()
        ' The empty builder is handed over before any SQL is appended, so whatever this call
        ' writes comes ahead of both select statements.
        Call DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("	dsda.id, ")
        sql.AppendLine("	dsda.seikyuu_id, ")
        ' The correlated lookup is wrapped in coalesce so a row with no matching rider gets an
        ' empty driver code rather than DBNull, and ToString then yields "".
        sql.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ")
        sql.AppendLine("	dsda.driver_id, ")
        ' The group name is taken only through a rider that is not flagged as deleted (sakujo_flg
        ' = 0); otherwise the column falls back to ''.
        sql.AppendLine("	coalesce(")
        sql.AppendLine("	    (select dg.group_mei from m_driver_group dg ")
        sql.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ")
        sql.AppendLine("	     where mr.id = dsda.driver_id), ")
        sql.AppendLine("	        '') as group_mei, ")
        sql.AppendLine("	dsda.allowance_name, ")
        sql.AppendLine("	dsda.is_payment, ")
        sql.AppendLine("	dsda.is_tax, ")
        sql.AppendLine("	dsda.price, ")
        sql.AppendLine("	dsda.calculate_subject_type, ")
        sql.AppendLine("	dsda.subject_percent ")
        sql.AppendLine("from ")
        sql.AppendLine("	d_seikyuu_driver_allowance dsda ")
        sql.AppendLine("where  ")
        ' Only pending lines are read here: rows already tied to a bill have a nonzero seikyuu_id
        ' and are excluded.
        sql.AppendLine("	dsda.seikyuu_id = 0 ")
        sql.AppendLine("order by driver_code; ")

        ' Both statements are sent as one command text, so GetDataSet returns two tables in
        ' statement order: Tables(0) holds pending rows and Tables(1) holds master defaults.
        sql.AppendLine()

        ' Builds unsaved default lines from the master. Constant id 0 and seikyuu_id 0 mark them
        ' as never stored, which later makes Update route them to Regist rather than to an update.
        sql.AppendLine("select ")
        sql.AppendLine("	0 as id, ")
        sql.AppendLine("	0 as seikyuu_id, ")
        sql.AppendLine("	mr.rider_code as driver_code, ")
        sql.AppendLine("	mr.id as driver_id, ")
        sql.AppendLine("	coalesce(mdg.group_mei, '') as group_mei, ")
        sql.AppendLine("	ma.allowance_name, ")
        sql.AppendLine("	ma.is_payment, ")
        sql.AppendLine("	ma.is_tax, ")
        sql.AppendLine("	mra.default_price as price, ")
        ' Derives the calculation type from the percentage, for example a subject_percent of 5
        ' gives 1 and a subject_percent of 0 gives 0.
        sql.AppendLine("	case when mra.subject_percent != 0 then 1 else 0 end as calculate_subject_type, ")
        sql.AppendLine("	mra.subject_percent ")
        sql.AppendLine("from ")
        sql.AppendLine("	m_rider_allowance mra ")
        sql.AppendLine("		inner join m_rider mr  ")
        ' Riders flagged as deleted are dropped by the inner join, so they get no default lines.
        sql.AppendLine("				on mr.id = mra.rider_id and mr.sakujo_flg = 0 ")
        sql.AppendLine("		inner join m_allowance ma ")
        sql.AppendLine("				on ma.allowance_id = mra.allowance_id  ")
        ' The left join keeps riders whose group does not match, and coalesce above turns the
        ' missing name into ''.
        sql.AppendLine("		left join m_driver_group mdg ")
        sql.AppendLine("				on mr.group_id = mdg.group_mei and mdg.sakujo_flg = 0 ")
        sql.AppendLine("order by mr.rider_code; ")

        Dim dataset As DataSet
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The facade is disposed as soon as the data set is filled, so the mapping below runs
            ' with no open connection.
            dataset = db.GetDataSet(New MySqlCommand(sql.ToString))
        End Using

        '1つ目の表を基に下払請求手当の初期生成の判定
        For Each row As DataRow In dataset.Tables(0).Rows
            ' Each column is converted with the row helpers; is_payment and calculate_subject_type
            ' are cast straight to their enums, so their stored numbers must match those enum
            ' members.
            Dim item As New BillAllowance() With
            {
                .AllowanceName = row("allowance_name").ToString,
                .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                .BillId = row.ToInt32("seikyuu_id"),
                .DriverCode = row("driver_code").ToString,
                .DriverId = row.ToInt32("driver_id"),
                .GroupName = row("group_mei").ToString,
                .Id = row.ToInt32("id"),
                .IsTax = row.ToBool("is_tax"),
                .Price = row.ToDecimal("price"),
                .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                .SubjectPercent = row.ToDecimal("subject_percent")
            }
            ' All pending rows are added before any default, so for the same driver and name the
            ' stored row wins.
            result.Add(item)
        Next

        '2つ目の表を基にドライバー手当しかない下払請求手当を生成
        For Each row As DataRow In dataset.Tables(1).Rows
            Dim item As New BillAllowance() With
            {
                .AllowanceName = row("allowance_name").ToString,
                .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                .BillId = row.ToInt32("seikyuu_id"),
                .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                .DriverCode = row("driver_code").ToString,
                .DriverId = row.ToInt32("driver_id"),
                .GroupName = row("group_mei").ToString,
                .Id = row.ToInt32("id"),
                .IsTax = row.ToBool("is_tax"),
                .Price = row.ToDecimal("price"),
                .SubjectPercent = row.ToDecimal("subject_percent")
            }
            ' The duplicate key is driver id plus allowance name. Example: driver 7 has a pending
            ' "Fuel" row at 3000 and a master "Fuel" default at 2500, so the default is skipped; a
            ' master "Night" default with no pending row is added with id 0.
            If result.Any(Function(a) a.DriverId = item.DriverId AndAlso a.AllowanceName = item.AllowanceName) = False Then
                result.Add(item)
            End If
        Next

        ' Reset empties the data set once every value has been set on the BillAllowance items.
        dataset.Reset()

        ' Order is pending rows by driver code, then the added defaults by rider code; the two
        ' groups are not sorted together.
        Return result
    End Function
    ''' <summary>
    ''' 下払請求の状態からドライバー手当一覧を作成する
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Create(driverId As Integer) As ObservableCollection(Of BillAllowance)
        ' Works like the parameterless Create but is limited to one driver. It also shows a dialog
        ' for query syntax errors before passing the exception on.
        Dim result As New ObservableCollection(Of BillAllowance)

        Try
            Dim sql As StringBuilder
            Dim dataset As DataSet

            sql = New StringBuilder()
            Call DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
            sql.AppendLine("select ")
            sql.AppendLine("	dsda.id, ")
            sql.AppendLine("	dsda.seikyuu_id, ")
            sql.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ")
            sql.AppendLine("	dsda.driver_id, ")
            sql.AppendLine("	coalesce(")
            sql.AppendLine("	    (select dg.group_mei from m_driver_group dg ")
            sql.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ")
            sql.AppendLine("	     where mr.id = dsda.driver_id), ")
            sql.AppendLine("	        '') as group_mei, ")
            sql.AppendLine("	dsda.allowance_name, ")
            sql.AppendLine("	dsda.is_payment, ")
            sql.AppendLine("	dsda.is_tax, ")
            sql.AppendLine("	dsda.price, ")
            sql.AppendLine("	dsda.calculate_subject_type, ")
            sql.AppendLine("	dsda.subject_percent ")
            sql.AppendLine("from ")
            sql.AppendLine("	d_seikyuu_driver_allowance dsda ")
            sql.AppendLine("where  ")
            ' The driver filter is combined with seikyuu_id = 0, so only this driver's pending
            ' lines are read.
            sql.AppendLine(String.Format("	dsda.driver_id = {0} and dsda.seikyuu_id = 0 ", driverId))
            sql.AppendLine("order by driver_code; ")

            sql.AppendLine()

            sql.AppendLine("select ")
            sql.AppendLine("	0 as id, ")
            sql.AppendLine("	0 as seikyuu_id, ")
            sql.AppendLine("	mr.rider_code as driver_code, ")
            sql.AppendLine("	mr.id as driver_id, ")
            sql.AppendLine("	coalesce(mdg.group_mei, '') as group_mei, ")
            sql.AppendLine("	ma.allowance_name, ")
            sql.AppendLine("	ma.is_payment, ")
            sql.AppendLine("	ma.is_tax, ")
            sql.AppendLine("	mra.default_price as price, ")
            sql.AppendLine("	case when mra.subject_percent != 0 then 1 else 0 end as calculate_subject_type, ")
            sql.AppendLine("	mra.subject_percent ")
            sql.AppendLine("from ")
            sql.AppendLine("	m_rider_allowance mra ")
            sql.AppendLine("		inner join m_rider mr  ")
            ' The rider id, the match with mra.rider_id and the not-deleted flag are all in the
            ' join condition, so the default lines come from this one active rider only.
            sql.AppendLine(String.Format("				on mr.id = {0} and mr.id = mra.rider_id and mr.sakujo_flg = 0 ", driverId))
            sql.AppendLine("		inner join m_allowance ma ")
            sql.AppendLine("				on ma.allowance_id = mra.allowance_id  ")
            sql.AppendLine("		left join m_driver_group mdg ")
            sql.AppendLine("				on mr.group_id = mdg.group_mei and mdg.sakujo_flg = 0 ")
            sql.AppendLine("order by mr.rider_code; ")

            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dataset = db.GetDataSet(New MySqlCommand(sql.ToString))
            End Using

            '生成された下払請求手当を追加する
            For Each row As DataRow In dataset.Tables(0).Rows
                Dim item As New BillAllowance() With
            {
                .AllowanceName = row("allowance_name").ToString,
                .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                .BillId = row.ToInt32("seikyuu_id"),
                .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                .DriverCode = row("driver_code").ToString,
                .DriverId = row.ToInt32("driver_id"),
                .GroupName = row("group_mei").ToString,
                .Id = row.ToInt32("id"),
                .IsTax = row.ToBool("is_tax"),
                .Price = row.ToDecimal("price"),
                .SubjectPercent = row.ToDecimal("subject_percent")
                }
                ' The driver's pending rows go in first so they take precedence over master
                ' defaults with the same name.
                result.Add(item)
            Next

            'ドライバー手当しかない下払請求手当を生成してない場合に生成する
            For Each row As DataRow In dataset.Tables(1).Rows
                Dim item As New BillAllowance() With
                {
                    .AllowanceName = row("allowance_name").ToString,
                    .BillId = row.ToInt32("seikyuu_id"),
                    .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                    .DriverCode = row("driver_code").ToString,
                    .DriverId = row.ToInt32("driver_id"),
                    .GroupName = row("group_mei").ToString,
                    .Id = row.ToInt32("id"),
                    .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                    .IsTax = row.ToBool("is_tax"),
                    .Price = row.ToDecimal("price"),
                    .SubjectPercent = row.ToDecimal("subject_percent")
                }
                ' Same driver and name check as in the parameterless Create; because the driver is
                ' fixed here, the allowance name alone decides whether a default is added.
                If result.Any(Function(a) a.DriverId = item.DriverId AndAlso a.AllowanceName = item.AllowanceName) = False Then
                    result.Add(item)
                End If
            Next
            ' Reset runs only on success; when an exception is thrown the method leaves through
            ' the Catch block before reaching it.
            dataset.Reset()
        Catch dbex As MySqlException
            ' MySQL numbers 1064 and 1149 are its SQL syntax errors, and only those show the
            ' dialog. Every other MySqlException goes straight to the rethrow.
            Select Case dbex.Number
                Case 1064, 1149
                    MessageBox.Show(
                    String.Concat(
                        "不正なクエリが検出されました。開発元に連絡してください。",
                        vbCrLf, vbCrLf,
                        dbex.Message
                    ),
                    "下払請求手当登録",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation
                )
            End Select
            ' A bare Throw keeps the original stack trace, so callers still see the exception
            ' after the dialog closes.
            Throw
        End Try

        Return result
    End Function
    ''' <summary>
    ''' 下払請求手当を一括作成する
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Generate() As ObservableCollection(Of BillAllowance)
        ' Inserts a pending row for each rider allowance that has none yet, then reads back only
        ' the rows this call inserted. Commit is called after both steps.
        Dim result As New ObservableCollection(Of BillAllowance)

        Dim sqlGenerate As StringBuilder = New StringBuilder()
        Call DbModule.SetMethodAndDatabaseName(sqlGenerate, MethodBase.GetCurrentMethod())
        sqlGenerate.AppendLine("insert into d_seikyuu_driver_allowance ( ")
        sqlGenerate.AppendLine("	seikyuu_id, ")
        sqlGenerate.AppendLine("	driver_id, ")
        sqlGenerate.AppendLine("	allowance_name, ")
        sqlGenerate.AppendLine("	is_payment, ")
        sqlGenerate.AppendLine("	is_tax, ")
        sqlGenerate.AppendLine("	price, ")
        sqlGenerate.AppendLine("	calculate_subject_type, ")
        sqlGenerate.AppendLine("	subject_percent ")
        sqlGenerate.AppendLine(") ")
        sqlGenerate.AppendLine("select  ")
        ' New rows start as pending lines (seikyuu_id 0) so the Create overloads and Update pick
        ' them up before a bill claims them.
        sqlGenerate.AppendLine("	0 as seikyuu_id,  							/* 請求IDは初期値0 */ ")
        sqlGenerate.AppendLine("	mra.rider_id as driver_id,					/* ドライバーID */ ")
        sqlGenerate.AppendLine("	ma.allowance_name as allowance_name,		/* 手当名 */ ")
        sqlGenerate.AppendLine("	ma.is_payment as is_payment,				/* 支払か否か */ ")
        sqlGenerate.AppendLine("	ma.is_tax as is_tax,						/* 課税か否か */ ")
        sqlGenerate.AppendLine("	mra.default_price as price,					/* 料金 (ドライバーに紐づく)  */ ")
        ' Here the calculation type is copied from the allowance master, whereas the Create
        ' overloads derive it from whether subject_percent is nonzero.
        sqlGenerate.AppendLine("	ma.calculate_subject_type as calculate_subject_type,	/* 計算対象 */ ")
        sqlGenerate.AppendLine("	mra.subject_percent as subject_percent					/* 歩合 (ドライバーに紐づく) */ ")
        sqlGenerate.AppendLine("from m_rider_allowance mra ")
        sqlGenerate.AppendLine("	inner join m_allowance ma ")
        ' using(allowance_id) joins on the column name shared by both tables.
        sqlGenerate.AppendLine("		using(allowance_id) ")
        sqlGenerate.AppendLine("where ")
        sqlGenerate.AppendLine("   /* 下払請求手当の重複排除 */ ")
        ' Skips any rider and allowance name that already has a pending row, so a second run right
        ' after the first inserts nothing and the fetch below comes back empty.
        sqlGenerate.AppendLine("	Not exists ( ")
        sqlGenerate.AppendLine("		select * from d_seikyuu_driver_allowance dsda  ")
        sqlGenerate.AppendLine("		where  ")
        sqlGenerate.AppendLine("			dsda.seikyuu_id = 0 And  ")
        sqlGenerate.AppendLine("			dsda.driver_id = mra.rider_id And  ")
        sqlGenerate.AppendLine("			dsda.allowance_name = ma.allowance_name  ")
        sqlGenerate.AppendLine("	); ")


        Dim sqlForFetch As StringBuilder = New StringBuilder()
        ' The fetch builder gets the same header call, so it also starts with that text.
        Call DbModule.SetMethodAndDatabaseName(sqlForFetch, MethodBase.GetCurrentMethod())
        sqlForFetch.AppendLine("select ")
        sqlForFetch.AppendLine("	dsda.id, ")
        sqlForFetch.AppendLine("	dsda.seikyuu_id, ")
        sqlForFetch.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ")
        sqlForFetch.AppendLine("	dsda.driver_id, ")
        sqlForFetch.AppendLine("	coalesce(")
        sqlForFetch.AppendLine("	    (select dg.group_mei from m_driver_group dg ")
        sqlForFetch.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ")
        sqlForFetch.AppendLine("	     where mr.id = dsda.driver_id), ")
        sqlForFetch.AppendLine("	        '') as group_mei, ")
        sqlForFetch.AppendLine("	dsda.allowance_name, ")
        sqlForFetch.AppendLine("	dsda.is_payment, ")
        sqlForFetch.AppendLine("	dsda.is_tax, ")
        sqlForFetch.AppendLine("	dsda.price, ")
        sqlForFetch.AppendLine("	dsda.calculate_subject_type, ")
        sqlForFetch.AppendLine("	dsda.subject_percent ")
        sqlForFetch.AppendLine("from ")
        sqlForFetch.AppendLine("	d_seikyuu_driver_allowance dsda ")
        sqlForFetch.AppendLine("where  ")
        ' Picks out the rows created by this call, relying on ids increasing. Example: the max id
        ' is 120 before the insert, three rows get ids 121 to 123, and only those three are
        ' returned.
        sqlForFetch.AppendLine("	dsda.id > @max_id ")
        sqlForFetch.AppendLine("order by driver_code; ")

        ' dt stays Nothing and exist stays False when the master has no rider allowances; the code
        ' after the Using block tests exist before touching dt.
        Dim dt As DataTable = Nothing
        Dim exist As Boolean

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                ' Counts master rows first so the dialog can tell "nothing to create" apart from
                ' "already created".
                exist = CInt(db.ExecuteScalar("select count(*) from m_rider_allowance;")) > 0
                '手当が登録されてない場合は弾く
                If exist = True Then
                    ' coalesce gives 0 when the table is empty, so id > 0 then matches every
                    ' inserted row.
                    Dim maxId As Integer = CInt(db.ExecuteScalar("select coalesce(max(id), 0) from d_seikyuu_driver_allowance;"))

                    '下払請求手当生成
                    Dim cmd As New MySqlCommand(sqlGenerate.ToString())
                    ' The insert runs on the same facade as the max-id read and the fetch, and
                    ' those steps are committed together below.
                    db.ExecuteNonQuery(cmd)

                    '下払請求手当抽出
                    cmd = New MySqlCommand(sqlForFetch.ToString())
                    ' maxId is bound as a parameter, so the fetch sees the value read before the
                    ' insert.
                    cmd.Parameters.AddWithValue("@max_id", maxId)
                    dt = db.GetDataTable(cmd)

                    'コミット
                    db.Commit()
                End If
            Catch dbex As MySqlException
                ' Rolls back first, then chooses by MySQL error number: 1213 is a deadlock and
                ' makes the whole method run again, with that call's collection replacing result.
                db.Rollback()
                Select Case dbex.Number
                    Case 1213
                        result = Generate()
                    Case 1064, 1149
                        ' The connection is closed before the modal dialog is shown, so it is not
                        ' held open while the user reads the message.
                        db.Close()
                        MessageBox.Show(
                        String.Concat(
                            "不正なクエリが検出されました。開発元に連絡してください。",
                            vbCrLf, vbCrLf,
                            dbex.Message
                        ),
                        "下払請求履歴",
                        MessageBoxButton.OK,
                        MessageBoxImage.Exclamation
                    )
                        Throw
                    Case Else
                        Throw
                End Select
            Catch ex As Exception
                ' Any non-MySQL failure also rolls back the insert before it is rethrown.
                db.Rollback()
                Throw
            End Try
        End Using

        ' With no master allowances the user is told, and an empty collection is returned.
        If exist = False Then
            MessageBox.Show("ドライバーに手当が紐づいてないため登録できません。", "ドライバー手当")
        Else
            ' Zero fetched rows means every master allowance already had a pending row, so the
            ' not-exists filter let nothing through.
            If dt.Rows.Count = 0 Then
                MessageBox.Show("ドライバー手当はすでに一括作成されてます。", "ドライバー手当")
            Else
                ' Only the newly inserted rows are turned into items; pending rows that existed
                ' before are not included in the result.
                For Each row As DataRow In dt.Rows
                    Dim item As New BillAllowance() With
                        {
                            .AllowanceName = row("allowance_name").ToString,
                            .BillId = row.ToInt32("seikyuu_id"),
                            .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                            .DriverCode = row("driver_code").ToString,
                            .DriverId = row.ToInt32("driver_id"),
                            .GroupName = row("group_mei").ToString,
                            .Id = row.ToInt32("id"),
                            .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                            .IsTax = row.ToBool("is_tax"),
                            .Price = row.ToDecimal("price"),
                            .SubjectPercent = row.ToDecimal("subject_percent")
                        }
                    result.Add(item)
                Next
            End If

            ' Reset runs only when dt was filled, which is when exist is True.
            dt.Reset()
        End If

        ' The caller gets just the additions, so it has to merge them with any list it already
        ' shows.
        Return result
    End Function
    ''' <summary>
    ''' 下払請求手当を一括作成する
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Generate(driverId As Integer) As ObservableCollection(Of BillAllowance)
        ' One-driver form of Generate. It skips the master count check and its dialogs, and
        ' returns an empty collection when the driver already has every pending line.
        Dim result As New ObservableCollection(Of BillAllowance)()

        Dim sqlGenerate As StringBuilder = New StringBuilder()
        Call DbModule.SetMethodAndDatabaseName(sqlGenerate, MethodBase.GetCurrentMethod())
        sqlGenerate.AppendLine("insert into d_seikyuu_driver_allowance ( ")
        sqlGenerate.AppendLine("	seikyuu_id, ")
        sqlGenerate.AppendLine("	driver_id, ")
        sqlGenerate.AppendLine("	allowance_name, ")
        sqlGenerate.AppendLine("	is_payment, ")
        sqlGenerate.AppendLine("	is_tax, ")
        sqlGenerate.AppendLine("	price, ")
        sqlGenerate.AppendLine("	calculate_subject_type, ")
        sqlGenerate.AppendLine("	subject_percent ")
        sqlGenerate.AppendLine(") ")
        sqlGenerate.AppendLine("select  ")
        sqlGenerate.AppendLine("	0 as seikyuu_id,  							/* 請求IDは初期値0 */ ")
        sqlGenerate.AppendLine("	mra.rider_id as driver_id,					/* ドライバーID */ ")
        sqlGenerate.AppendLine("	ma.allowance_name as allowance_name,		/* 手当名 */ ")
        sqlGenerate.AppendLine("	ma.is_payment as is_payment,				/* 支払か否か */ ")
        sqlGenerate.AppendLine("	ma.is_tax as is_tax,						/* 課税か否か */ ")
        sqlGenerate.AppendLine("	mra.default_price as price,					/* 料金 (ドライバーに紐づく)  */ ")
        sqlGenerate.AppendLine("	ma.calculate_subject_type as calculate_subject_type,	/* 計算対象 */ ")
        sqlGenerate.AppendLine("	mra.subject_percent as subject_percent					/* 歩合 (ドライバーに紐づく) */ ")
        sqlGenerate.AppendLine("from m_rider_allowance mra ")
        sqlGenerate.AppendLine("	inner join m_allowance ma ")
        sqlGenerate.AppendLine("		using(allowance_id) ")
        sqlGenerate.AppendLine("where ")
        sqlGenerate.AppendLine("   /* 下払請求手当の重複排除 */ ")
        sqlGenerate.AppendLine("	not exists ( ")
        sqlGenerate.AppendLine("		select * from d_seikyuu_driver_allowance dsda  ")
        sqlGenerate.AppendLine("		where  ")
        sqlGenerate.AppendLine("			dsda.seikyuu_id = 0 and  ")
        sqlGenerate.AppendLine("			dsda.driver_id = mra.rider_id and  ")
        sqlGenerate.AppendLine("			dsda.allowance_name = ma.allowance_name  ")
        ' The rider filter sits next to the not-exists filter, so only this driver's missing
        ' pending rows are inserted.
        sqlGenerate.AppendLine("	) and mra.rider_id = @driver_id; ")


        Dim sqlForFetch As StringBuilder = New StringBuilder()
        Call DbModule.SetMethodAndDatabaseName(sqlForFetch, MethodBase.GetCurrentMethod())
        sqlForFetch.AppendLine("select ")
        sqlForFetch.AppendLine("	dsda.id, ")
        sqlForFetch.AppendLine("	dsda.seikyuu_id, ")
        sqlForFetch.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ")
        sqlForFetch.AppendLine("	dsda.driver_id, ")
        sqlForFetch.AppendLine("	coalesce(")
        sqlForFetch.AppendLine("	    (select dg.group_mei from m_driver_group dg ")
        sqlForFetch.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ")
        sqlForFetch.AppendLine("	     where mr.id = dsda.driver_id), ")
        sqlForFetch.AppendLine("	        '') as group_mei, ")
        sqlForFetch.AppendLine("	dsda.allowance_name, ")
        sqlForFetch.AppendLine("	dsda.is_payment, ")
        sqlForFetch.AppendLine("	dsda.is_tax, ")
        sqlForFetch.AppendLine("	dsda.price, ")
        sqlForFetch.AppendLine("	dsda.calculate_subject_type, ")
        sqlForFetch.AppendLine("	dsda.subject_percent ")
        sqlForFetch.AppendLine("from ")
        sqlForFetch.AppendLine("	d_seikyuu_driver_allowance dsda ")
        sqlForFetch.AppendLine("where  ")
        ' Both filters are needed: id above maxId limits the result to this call's inserts, and
        ' driver_id keeps out rows other drivers get in the meantime.
        sqlForFetch.AppendLine("	dsda.driver_id = @driver_id and dsda.id > @max_id ")
        sqlForFetch.AppendLine("order by driver_code; ")

        Dim selected As DataTable = Nothing

        '一括生成する
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                ' The max id is read on the same facade before the insert, so it marks where this
                ' call's new rows start.
                Dim maxId As Integer = CInt(db.ExecuteScalar("select coalesce(max(id), 0) from d_seikyuu_driver_allowance;"))

                '下払請求手当生成
                Using cmd = New MySqlCommand(sqlGenerate.ToString())
                    cmd.Parameters.AddWithValue("@driver_id", driverId)
                    db.ExecuteNonQuery(cmd)
                End Using

                '下払請求手当抽出
                Using cmd = New MySqlCommand(sqlForFetch.ToString())
                    cmd.Parameters.AddWithValue("@driver_id", driverId)
                    cmd.Parameters.AddWithValue("@max_id", maxId)
                    selected = db.GetDataTable(cmd)
                End Using

                'コミット
                db.Commit()
            Catch dbex As MySqlException
                ' Rolls back before branching, so nothing inserted by this call stays when an
                ' error is rethrown.
                db.Rollback()
                Select Case dbex.Number
                    Case 1213
                        result = Generate()
                    ' Syntax errors show the dialog and are rethrown; unlike the parameterless
                    ' Generate, the connection is left for the Using block to close.
                    Case 1064, 1149
                        MessageBox.Show(
                        String.Concat(
                            "不正なクエリが検出されました。開発元に連絡してください。",
                            vbCrLf, vbCrLf,
                            dbex.Message
                        ),
                        "下払請求履歴",
                        MessageBoxButton.OK,
                        MessageBoxImage.Exclamation
                    )
                        Throw
                    Case Else
                        Throw
                End Select
            Catch ex As Exception
                ' Any other exception is rolled back the same way and passed on unchanged.
                db.Rollback()
                Throw
            End Try
        End Using

        ' Maps only the rows fetched after the insert, in driver-code order.
        For Each row As DataRow In selected.Rows
            Dim item As New BillAllowance() With
            {
                .AllowanceName = row("allowance_name").ToString,
                .BillId = row.ToInt32("seikyuu_id"),
                .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                .DriverCode = row("driver_code").ToString,
                .DriverId = row.ToInt32("driver_id"),
                .GroupName = row("group_mei").ToString,
                .Id = row.ToInt32("id"),
                .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                .IsTax = row.ToBool("is_tax"),
                .Price = row.ToDecimal("price"),
                .SubjectPercent = row.ToDecimal("subject_percent")
            }
            result.Add(item)
        Next

        ' The table is emptied once all items hold their values.
        selected.Reset()

        Return result
    End Function
    ''' <summary>
    ''' 下払請求手当履歴取得
    ''' </summary>
    ''' <param name="ids">取得したい履歴ID配列</param>
    ''' <returns></returns>
    Public Shared Function GetHistories(ids As IEnumerable(Of Integer)) As ObservableCollection(Of BillAllowance)
        ' Reads the lines of several bills in one query, ordered by driver code.
        Dim result As New ObservableCollection(Of BillAllowance)

        ' Returns before any database work when no ids are given, which also avoids building an
        ' empty "in ()" list, which MySQL rejects.
        If ids.Any = False Then
            Return result
        End If

        Dim sql As StringBuilder = New StringBuilder()
        Call DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("	dsda.id, ")
        sql.AppendLine("	dsda.seikyuu_id, ")
        sql.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ")
        sql.AppendLine("	dsda.driver_id, ")
        sql.AppendLine("	coalesce(")
        sql.AppendLine("	    (select dg.group_mei from m_driver_group dg ")
        sql.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ")
        sql.AppendLine("	     where mr.id = dsda.driver_id), ")
        sql.AppendLine("	        '') as group_mei, ")
        sql.AppendLine("	dsda.allowance_name, ")
        sql.AppendLine("	dsda.is_payment, ")
        sql.AppendLine("	dsda.is_tax, ")
        sql.AppendLine("	dsda.price, ")
        sql.AppendLine("	dsda.calculate_subject_type, ")
        sql.AppendLine("	dsda.subject_percent ")
        sql.AppendLine("from ")
        sql.AppendLine("	d_seikyuu_driver_allowance dsda ")
        sql.AppendLine("where ")
        ' The ids are joined into the in-list, for example {3, 8} gives "in (3,8)"; a repeated id
        ' matches the same rows only once.
        sql.AppendLine(String.Format("	dsda.seikyuu_id in ({0}) ", String.Join(",", ids)))
        sql.AppendLine("order by driver_code; ")

        Try
            Dim dt As DataTable
            ' The command is created before the facade, and the facade is disposed before mapping
            ' starts, so no connection is held during the loop.
            Using cmd = New MySqlCommand(sql.ToString)
                Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    dt = db.GetDataTable(cmd)
                End Using
            End Using

            For Each row As DataRow In dt.Rows
                Dim item As New BillAllowance() With
                    {
                        .AllowanceName = row("allowance_name").ToString,
                        .BillId = row.ToInt32("seikyuu_id"),
                        .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                        .DriverCode = row("driver_code").ToString,
                        .DriverId = row.ToInt32("driver_id"),
                        .GroupName = row("group_mei").ToString,
                        .Id = row.ToInt32("id"),
                        .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                        .IsTax = row.ToBool("is_tax"),
                        .Price = row.ToDecimal("price"),
                        .SubjectPercent = row.ToDecimal("subject_percent")
                    }
                result.Add(item)
            Next
            ' Reset runs only after every row has been mapped.
            dt.Reset()
        Catch dbex As MySqlException
            ' Only syntax errors 1064 and 1149 show the dialog; every MySqlException reaches the
            ' rethrow below.
            Select Case dbex.Number
                Case 1064, 1149
                    MessageBox.Show(
                    String.Concat(
                            "不正なクエリが検出されました。開発元に連絡してください。",
                            vbCrLf, vbCrLf,
                            dbex.Message
                        ),
                    "下払請求履歴",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation
                )
            End Select
            Throw
        End Try

        Return result
    End Function
    ''' <summary>
    ''' 下払請求手当履歴取得
    ''' </summary>
    ''' <param name="db">使用するデータベース接続</param>
    ''' <param name="billId"></param>
    ''' <returns></returns>
    Public Shared Function GetHistories(db As MySqlFacade, billId As Integer) As ObservableCollection(Of BillAllowance)
        ' Uses the caller's facade and never disposes or commits it, so it can run on a
        ' connection, and inside any transaction, that the caller already has open.
        Dim result As New ObservableCollection(Of BillAllowance)

        Try
            Dim sql As StringBuilder = New StringBuilder()
            Call DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
            sql.AppendLine("select ")
            sql.AppendLine("	dsda.id, ")
            sql.AppendLine("	dsda.seikyuu_id, ")
            sql.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ")
            sql.AppendLine("	dsda.driver_id, ")
            sql.AppendLine("	coalesce(")
            sql.AppendLine("	    (select dg.group_mei from m_driver_group dg ")
            sql.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ")
            sql.AppendLine("	     where mr.id = dsda.driver_id), ")
            sql.AppendLine("	        '') as group_mei, ")
            sql.AppendLine("	dsda.allowance_name, ")
            sql.AppendLine("	dsda.is_payment, ")
            sql.AppendLine("	dsda.is_tax, ")
            sql.AppendLine("	dsda.price, ")
            sql.AppendLine("	dsda.calculate_subject_type, ")
            sql.AppendLine("	dsda.subject_percent ")
            sql.AppendLine("from ")
            sql.AppendLine("	d_seikyuu_driver_allowance dsda ")
            sql.AppendLine("where  ")
            ' Binding billId as a parameter lets the same text serve any bill; passing 0 returns
            ' the pending lines.
            sql.AppendLine("	dsda.seikyuu_id = @seikyuu_id ")
            sql.AppendLine("order by driver_code; ")

            Using cmd As New MySqlCommand(sql.ToString)
                cmd.Parameters.AddWithValue("@seikyuu_id", billId)
                ' The Using disposes the table after Reset, so the method keeps no copy once the
                ' items are built.
                Using dt As DataTable = db.GetDataTable(cmd)
                    For Each row As DataRow In dt.Rows
                        Dim item As New BillAllowance() With
                        {
                            .AllowanceName = row("allowance_name").ToString,
                            .BillId = row.ToInt32("seikyuu_id"),
                            .CalculateSubjectType = CType(row("calculate_subject_type"), CalculateSubjectType),
                            .DriverCode = row("driver_code").ToString,
                            .DriverId = row.ToInt32("driver_id"),
                            .GroupName = row("group_mei").ToString,
                            .Id = row.ToInt32("id"),
                            .AllowanceType = CType(row("is_payment"), BillAllowanceType),
                            .IsTax = row.ToBool("is_tax"),
                            .Price = row.ToDecimal("price"),
                            .SubjectPercent = row.ToDecimal("subject_percent")
                        }
                        result.Add(item)
                    Next
                    ' All values are already on the items when the table is cleared.
                    dt.Reset()
                End Using
            End Using

        Catch dbex As MySqlException
            ' As in the other readers, only syntax errors show the dialog, and every
            ' MySqlException is rethrown.
            Select Case dbex.Number
                Case 1064, 1149
                    MessageBox.Show(
                    String.Concat(
                    "不正なクエリが検出されました。開発元に連絡してください。",
                    vbCrLf, vbCrLf,
                    dbex.Message
                ),
                    "下払請求履歴",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation
                )
            End Select
            Throw
        End Try

        Return result
    End Function
    ''' <summary>
    ''' 入力された情報を下払請求手当データへ反映する
    ''' </summary>
    ''' <param name="source">下請手当データ一覧</param>
    Public Shared Sub Update(source As IEnumerable(Of BillAllowance), origin As IEnumerable(Of BillAllowance), Optional driverId As Integer? = Nothing)
        ' Rows are deleted when they appear in origin but not in source. Example: origin ids {10,
        ' 11, 12} and source ids {10, 12, 0} give a delete of 11; the new item with id 0 is
        ' inserted later.
        Dim newIds = source.Select(Function(s) s.Id).ToArray()
        ' deletes is a deferred query, so it is evaluated again at each use: when building the SQL
        ' and in the Any test below.
        Dim deletes = origin.Where(Function(o) newIds.Contains(o.Id) = False)
        If driverId.HasValue Then
            ' With a driver id, only that driver's rows can be deleted, so origin may also hold
            ' other drivers' lines without losing them.
            deletes = deletes.Where(Function(d) d.DriverId = driverId.GetValueOrDefault)
        End If

        Dim sql As StringBuilder = New StringBuilder()
        Call DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("delete from d_seikyuu_driver_allowance ")
        sql.AppendLine("where ")
        ' The ids are joined into one comma-separated list, so every removed row goes in a single
        ' statement.
        sql.AppendLine(String.Format("    id in ({0}); ", String.Join(",", deletes.Select(Function(d) d.Id))))

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The transaction opens before any write, so the deletes, inserts and updates are
            ' committed together at the end, or all undone on failure.
            db.BeginTransaction(IsolationLevel.RepeatableRead)

            Try
                '削除対象の手当がある場合は削除
                If deletes.Any() Then
                    Using cmd As New MySqlCommand(sql.ToString())
                        db.ExecuteNonQuery(cmd)
                    End Using
                End If

                '登録、更新
                For Each item In source
                    ' Id 0 marks an item never stored, such as a master default from Create, so it
                    ' goes to Regist; any other id updates the existing row. Both receive db, so
                    ' they join this transaction.
                    If item.Id = 0 Then
                        BillAllowance.Regist(item, db)
                    Else
                        BillAllowance.Update(item, db)
                    End If
                Next

                db.Commit()
            Catch dbex As MySqlException
                ' Rolling back before the retry undoes the deletes as well, so the recursive call
                ' at 722 starts again from the original state with the same arguments.
                db.Rollback()
                Select Case dbex.Number
                    Case 1213
                        Call Update(source, origin, driverId)
                    ' Syntax errors are shown to the user and rethrown after the rollback.
                    Case 1064, 1149
                        MessageBox.Show(
                        String.Concat(
                        "不正なクエリが検出されました。開発元に連絡してください。",
                        vbCrLf, vbCrLf,
                        dbex.Message
                    ),
                        "下払請求手当登録",
                        MessageBoxButton.OK,
                        MessageBoxImage.Exclamation
                    )
                        Throw
                    Case Else
                        Throw
                End Select
            Catch ex As Exception
                ' Any other failure is rolled back and rethrown, so a partial save is never
                ' committed.
                db.Rollback()
                Throw
            End Try
        End Using
    End Sub
End Class
