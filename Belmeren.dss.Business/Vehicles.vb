' Builds the list of vehicles (m_vehicle) that screens choose a vehicle from, and the vehicles the vehicle search finds with their histories and options.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' 車両の一覧を作ります。
''' </summary>
Public NotInheritable Class Vehicles

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない車両を車番の順に返します。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of Vehicle)
        ' A Nothing condition makes GetVehiclesCommand add only the sakujo_flg filter, and False
        ' skips the history and option queries. The result is every non-deleted vehicle ordered by
        ' mv.code and then mv.id, with no details loaded.
        Return Create(Nothing, False)
    End Function

    ''' <summary>
    ''' 削除されていない車両のうち条件に合うものを車両コード順に読み込みます。
    ''' コード・名称・型式・登録番号は部分一致、車種は選んだもののどれか、オプションは選んだものすべてが付いている車両です。
    ''' 空の条件は絞り込みません。
    ''' </summary>
    ''' <param name="condition">検索条件。</param>
    ''' <param name="withDetails">True なら各車両の履歴 (Histories) とオプション (Options) も読み込みます。</param>
    Public Shared Function Create(condition As VehiclesSearchCondition, withDetails As Boolean) As ObservableCollection(Of Vehicle)
        Dim vehicles As New ObservableCollection(Of Vehicle)
        ' One connection serves the vehicle query and, when details are requested, both detail
        ' queries. It therefore stays open until SetHistories and SetOptions have finished.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using cmd = GetVehiclesCommand(condition)
                ' Each row becomes a Vehicle through ToVehicle while the table is still open. The
                ' command and table are disposed before the detail queries run.
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        vehicles.Add(ToVehicle(row))
                    Next
                End Using
            End Using
            ' An empty result skips both detail queries. Each of those queries reads rows for all
            ' non-deleted vehicles, not only the ones found here.
            If withDetails AndAlso vehicles.Any() Then
                SetHistories(db, vehicles)
                SetOptions(db, vehicles)
            End If
        End Using
        Return vehicles
    End Function

    Private Shared Function GetVehiclesCommand(condition As VehiclesSearchCondition) As MySqlCommand
        Dim cmd As New MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select * ")
        sql.AppendLine("from m_vehicle mv ")
        sql.AppendLine("where mv.sakujo_flg = 0 ")
        ' Each non-empty text field adds one AND clause, and its text is wrapped in % for a
        ' partial match. For example, Code "12" with Name "ab" gives code like '%12%' and name
        ' like '%ab%'. Empty or Nothing fields add nothing.
        If condition IsNot Nothing Then
            If Not String.IsNullOrEmpty(condition.Code) Then
                sql.AppendLine("	and mv.code like @code ")
                cmd.Parameters.AddWithValue("@code", "%" & condition.Code & "%")
            End If
            If Not String.IsNullOrEmpty(condition.Name) Then
                sql.AppendLine("	and mv.name like @name ")
                cmd.Parameters.AddWithValue("@name", "%" & condition.Name & "%")
            End If
            If Not String.IsNullOrEmpty(condition.ModelNumber) Then
                sql.AppendLine("	and mv.model_number like @model_number ")
                cmd.Parameters.AddWithValue("@model_number", "%" & condition.ModelNumber & "%")
            End If
            If Not String.IsNullOrEmpty(condition.Number) Then
                ' The registration number is matched against its four parts joined by single
                ' spaces. concat_ws skips NULL parts, so one search string can span the home and
                ' category parts.
                sql.AppendLine("	and concat_ws(' ', mv.number_home, mv.number_category, mv.number_word, mv.specified_number) like @number ")
                cmd.Parameters.AddWithValue("@number", "%" & condition.Number & "%")
            End If
            ' Selected types are OR-ed through IN. Each type gets its own parameter, and
            ' names.Count before the Add gives the next index, so two types produce in (@type0,
            ' @type1). IsAllTypes or an empty selection adds no type filter.
            If Not condition.IsAllTypes AndAlso condition.SelectedTypes IsNot Nothing AndAlso condition.SelectedTypes.Any() Then
                Dim names As New List(Of String)
                For Each type In condition.SelectedTypes
                    names.Add("@type" & names.Count)
                    cmd.Parameters.AddWithValue(names.Last(), type.TypeId)
                Next
                sql.AppendLine("	and mv.vehicle_type_id in (" & String.Join(", ", names) & ") ")
            End If
            ' Options, unlike types, are AND-ed. Each selected option adds its own EXISTS
            ' subquery, so a vehicle must have every one of them applied. apply is compared as
            ' text and counts when it is '1' or 'True'.
            If condition.SelectedOptions IsNot Nothing Then
                Dim index = 0
                For Each [option] In condition.SelectedOptions
                    sql.AppendLine("	and exists (select * from m_vehicle_items_option mvio ")
                    sql.AppendLine("		where mvio.vehicle_id = mv.id and mvio.option_id = @option" & index & " and mvio.apply in ('1', 'True')) ")
                    cmd.Parameters.AddWithValue("@option" & index, [option].OptionId)
                    index += 1
                Next
            End If
        End If
        ' mv.id breaks ties between equal codes, so the order stays the same from one search to
        ' the next.
        sql.AppendLine("order by mv.code, mv.id; ")
        cmd.CommandText = sql.ToString()
        Return cmd
    End Function

    ''' <summary>
    ''' Maps one m_vehicle row to a Vehicle. Decimal measures (length through odometer) are turned
    ''' into Double with CDbl, while prices and taxes stay Decimal.
    ''' </summary>
    Private Shared Function ToVehicle(row As DataRow) As Vehicle
        Return New Vehicle With {
            .Id = row.ToInt32("id"),
            .Code = row.ToString("code"),
            .Name = row.ToString("name"),
            .GroupId = row.ToInt32("group_id"),
            .VehicleType = row.ToInt32("vehicle_type_id"),
            .Maker = row.ToString("maker"),
            .ModelNumber = row.ToString("model_number"),
            .BodyNumber = row.ToString("body_number"),
            .YearsModel = row.ToString("years_model"),
            .FirstRegistration = row.ToDateTime("first_registration"),
            .NumberHome = row.ToString("number_home"),
            .NumberCategory = row.ToString("number_category"),
            .NumberWord = row.ToString("number_word"),
            .SpecifiedNumber = row.ToString("specified_number"),
            .Length = CDbl(row.ToDecimal("length")),
            .Wide = CDbl(row.ToDecimal("wide")),
            .Height = CDbl(row.ToDecimal("height")),
            .Weight = CDbl(row.ToDecimal("weight")),
            .Capacity = CDbl(row.ToDecimal("capacity")),
            .Fuel = CDbl(row.ToDecimal("fuel")),
            .Odometer = CDbl(row.ToDecimal("odometer")),
            .InspectionDate = row.ToDateTime("inspection_date"),
            .PurchaseDate = row.ToDateTime("purchase_date"),
            .PurchasePrice = row.ToDecimal("purchase_price"),
            .IsNewly = row.ToBool("is_new"),
            .IsUsed = row.ToBool("is_used"),
            .IsLease = row.ToBool("is_lease"),
            .IsHire = row.ToBool("is_hire"),
            .LeaseBeginDate = row.ToDateTime("lease_begin_date"),
            .LeaseEndDate = row.ToDateTime("lease_end_date"),
            .LeasePrice = row.ToDecimal("lease_price"),
            .LeasePerson = row.ToString("lease_person"),
            .LeasingCompanyName = row.ToString("leasing_company_name"),
            .LeasingCompanyTelephone = row.ToString("leasing_company_telephone"),
            .LeaseNote = row.ToString("lease_note"),
            .InsuranceBeginDate = row.ToDateTime("insurance_begin_date"),
            .InsuranceEndDate = row.ToDateTime("insurance_end_date"),
            .InsuranceCompanyName = row.ToString("insurance_company_name"),
            .InsuranceCompanyTelephone = row.ToString("insurance_company_telephone"),
            .InsuranceNumber = row.ToString("insurance_number"),
            .InsurancePerson = row.ToString("insurance_person"),
            .InsuranceTradeName = row.ToString("insurance_trade_name"),
            .InsuranceNote = row.ToString("insurance_note"),
            .Tax = row.ToDecimal("tax"),
            .WeightTax = row.ToDecimal("weight_tax"),
            .Note = row.ToString("note")}
    End Function

    ''' <summary>
    ''' 各車両に、その入出庫履歴を入庫日順に持たせます。
    ''' </summary>
    Private Shared Sub SetHistories(db As MySqlFacade, vehicles As IEnumerable(Of Vehicle))
        ' Every vehicle gets an empty list first. A vehicle with no history rows therefore ends
        ' with an empty collection rather than none.
        For Each vehicle In vehicles
            vehicle.Histories = New ObservableCollection(Of VehicleHistory)
        Next
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select id, vehicle_id, enter_date, leave_date, place, price, odometer, note ")
        sql.AppendLine("from m_vehicle_history ")
        ' The query reads the histories of every non-deleted vehicle. Rows whose vehicle_id is not
        ' in the list passed in are skipped at the TryGetValue below.
        sql.AppendLine("where vehicle_id in (select id from m_vehicle where sakujo_flg = 0) ")
        ' Rows are appended in query order. Because they are sorted by enter_date and then id,
        ' each vehicle's list comes out in enter-date order.
        sql.AppendLine("order by vehicle_id, enter_date, id; ")
        Dim byId = vehicles.ToDictionary(Function(v) v.Id)
        Using cmd As New MySqlCommand(sql.ToString)
            Using table = db.GetDataTable(cmd)
                For Each row As DataRow In table.Rows
                    Dim vehicle As Vehicle = Nothing
                    If Not byId.TryGetValue(row.ToInt32("vehicle_id"), vehicle) Then Continue For
                    vehicle.Histories.Add(New VehicleHistory With {
                        .HistoryId = row.ToInt32("id"),
                        .VehicleId = vehicle.Id,
                        .EnterDate = row.ToDateTime("enter_date"),
                        .LeaveDate = row.ToDateTime("leave_date"),
                        .Place = row.ToString("place"),
                        .Price = row.ToDecimal("price"),
                        .Odometer = row.ToInt32("odometer"),
                        .Note = row.ToString("note")})
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' 各車両に、削除されていないオプションすべてを並び順に持たせます。車両に付いているものは Apply が True です。
    ''' </summary>
    Private Shared Sub SetOptions(db As MySqlFacade, vehicles As IEnumerable(Of Vehicle))
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select mvio.vehicle_id, mvio.option_id, mvio.apply ")
        sql.AppendLine("from m_vehicle_items_option mvio ")
        sql.AppendLine("where mvio.vehicle_id in (select id from m_vehicle where sakujo_flg = 0); ")
        ' Only applied (vehicle, option) pairs are kept. Tuple compares by value, so Contains
        ' below finds a pair built later from the same two ids.
        Dim applied As New HashSet(Of Tuple(Of Integer, Integer))
        Using cmd As New MySqlCommand(sql.ToString)
            Using table = db.GetDataTable(cmd)
                For Each row As DataRow In table.Rows
                    If row.ToBool("apply") Then applied.Add(Tuple.Create(row.ToInt32("vehicle_id"), row.ToInt32("option_id")))
                Next
            End Using
        End Using
        ' The option master is read once for all vehicles. Each vehicle then gets its own new
        ' VehicleOption objects, so changing Apply on one vehicle touches neither another
        ' vehicle's list nor the master.
        Dim master = VehicleOptions.Create()
        For Each vehicle In vehicles
            ' Example: the master holds options 1 and 2, and the only applied row is (vehicle 5,
            ' option 2). Vehicle 5 gets option 1 with Apply False and option 2 with Apply True.
            ' Applied rows for options missing from the master never appear.
            vehicle.Options = New ObservableCollection(Of VehicleOption)(master.Select(Function(o) New VehicleOption With {
                .OptionId = o.OptionId,
                .Summary = o.Summary,
                .OrderNo = o.OrderNo,
                .VehicleId = vehicle.Id,
                .Apply = applied.Contains(Tuple.Create(vehicle.Id, o.OptionId))}))
        Next
    End Sub

End Class
