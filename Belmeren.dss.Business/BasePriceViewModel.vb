Imports System.Text
Imports Livet.Commands
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports Belmeren.Mivetia.Windows

''' <summary>
''' 配送種別一件の基本料金 (料金基本マスタ m_ryoukin_kihon) を編集します。料金区分 (PriceTypes) ごとの
''' 単位と単価を <see cref="PriceBasic"/> の項目に読み込み、更新でその区分の行に書き戻します。
''' </summary>
Public NotInheritable Class BasePriceViewModel
    Inherits BaseViewModel

#Region "プロパティ"

    ''' <summary>
    ''' Stays Nothing until a pattern is set, and while it is Nothing, CanUpdate keeps UpdateCommand
    ''' disabled.
    ''' </summary>
    Private _PatternInfo As PatternInfo

    ''' <summary>
    ''' 編集する配送種別。設定するとその基本料金を読み込みます。
    ''' </summary>
    Public Property PatternInfo As PatternInfo
        Get
            Return _PatternInfo
        End Get
        Set(value As PatternInfo)
            ' Object.Equals decides whether anything happens, so assigning the same pattern again
            ' neither reloads the price nor raises any change notification.
            If Not Object.Equals(_PatternInfo, value) Then
                _PatternInfo = value
                RaisePropertyChanged("PatternInfo")
                ' Setting Nothing clears the pattern but leaves the last loaded Price on screen;
                ' only UpdateCommand is disabled.
                If _PatternInfo IsNot Nothing Then
                    ' Load always builds a fresh PriceBasic from the database, so any unsaved
                    ' edits for the previous pattern are discarded here.
                    Price = Load(_PatternInfo.Id)
                End If
                ' The command must recheck CanUpdate after the pattern changes, or the button
                ' would keep its old enabled state.
                UpdateCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty PriceBasic so the view has an object to bind to before any pattern is
    ''' chosen.
    ''' </summary>
    Private _Price As New PriceBasic

    ''' <summary>
    ''' 画面に表示している基本料金。
    ''' </summary>
    Public Property Price As PriceBasic
        Get
            Return _Price
        End Get
        Set(value As PriceBasic)
            If Not Object.Equals(_Price, value) Then
                _Price = value
                RaisePropertyChanged("Price")
            End If
        End Set
    End Property

#End Region

#Region "UpdateCommand"

    Private _UpdateCommand As ViewModelCommand

    ''' <summary>
    ''' 表示している基本料金を登録します。
    ''' </summary>
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                ' Built on first read and reused afterwards, so the PatternInfo setter and the
                ' view refer to the same command.
                _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        Return PatternInfo IsNot Nothing
    End Function

    Private Sub Update()
        Dim result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "この内容で更新します。よろしいですか？", "基本料金登録",
                                                     NativeMethods.MessageBoxType.MB_YESNO, 0, "Belmeren.dss.Business.BasePriceViewModel.Update01")
        ' Only an explicit No or Cancel stops the update; any other result goes on to save.
        If result = NativeMethods.MessageBoxReturnValue.No OrElse result = NativeMethods.MessageBoxReturnValue.Cancel Then
            Return
        End If

        ' The price is saved and then reloaded, so the screen shows what the table now holds. For
        ' example, the cancel row comes back with unit 0.
        Save(PatternInfo.Id, Price)
        Price = Load(PatternInfo.Id)

        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "データは正常に更新されました。", "基本料金登録",
                                        NativeMethods.MessageBoxType.MB_OK, 0, "Belmeren.dss.Business.BasePriceViewModel.Update02")
    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 配送種別の基本料金を読み込みます。行のない区分は単位・単価とも 0 です。
    ''' </summary>
    Public Shared Function Load(patternId As Integer) As PriceBasic
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        ' coalesce turns NULL unit or price into 0, so the conversions below always receive a
        ' number.
        sql.AppendLine("select ryoukin_kbn_id, pattern_name, coalesce(unit_size, 0) as unit_size, coalesce(price, 0) as price, ")
        sql.AppendLine("    calculate_type, highway_toll_type ")
        sql.AppendLine("from m_ryoukin_kihon ")
        sql.AppendLine("where pattern_id = @pattern_id ")
        ' Ordering by ryoukin_kbn_id means the name, calculation type and toll type are taken from
        ' the lowest-numbered row that has a name.
        sql.AppendLine("order by ryoukin_kbn_id; ")

        Dim price As New PriceBasic
        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@pattern_id", patternId)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        ' Header fields are copied while PatternName is still empty. If the first
                        ' row's pattern_name is blank, the next row sets them again, and this
                        ' repeats until a row supplies a name.
                        If String.IsNullOrEmpty(price.PatternName) Then
                            price.PatternName = row("pattern_name").ToString()
                            price.CalculateType = CType(row.ToInt32("calculate_type"), Belmeren.dss.Map.CalculateType)
                            price.TollwayType = CType(row.ToInt32("highway_toll_type"), HighwayTollTypes)
                        End If
                        ' unit_size is read as Decimal and CInt rounds half to even, so 2.5
                        ' becomes 2 and 3.5 becomes 4.
                        SetRate(price, CType(row.ToInt32("ryoukin_kbn_id"), PriceTypes), CInt(row.ToDecimal("unit_size")), row.ToDecimal("price"))
                    Next
                End Using
            End Using
        End Using
        ' With no rows, PatternName stays empty and the other fields keep the defaults of a new
        ' PriceBasic.
        Return price
    End Function

    ''' <summary>
    ''' 配送種別の基本料金を区分ごとに登録します (ある行は更新、ない行は追加)。名前・計算方法・高速料金の区分は全行に書きます。
    ''' </summary>
    Public Shared Sub Save(patternId As Integer, price As PriceBasic)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("insert into m_ryoukin_kihon ")
        sql.AppendLine("    (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type, highway_toll_type) ")
        sql.AppendLine("values (@pattern_id, @ryoukin_kbn_id, @pattern_name, @unit_size, @price, @calculate_type, @highway_toll_type) ")
        sql.AppendLine("on duplicate key update ")
        sql.AppendLine("    pattern_name = values(pattern_name), unit_size = values(unit_size), price = values(price), ")
        sql.AppendLine("    calculate_type = values(calculate_type), highway_toll_type = values(highway_toll_type); ")

        ' Each statement runs inside one transaction, and Commit is reached only after every rate
        ' has been written. An exception from any row skips the Commit.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            ' GetRates yields nine rates. Each one becomes an insert that, on a duplicate key,
            ' updates the clashing row instead, so Save works both for new patterns and for
            ' existing ones.
            For Each rate In GetRates(price)
                ' A new command is built for each rate from the same SQL text, so parameters never
                ' carry over between rows.
                Using cmd As New MySqlCommand(sql.ToString)
                    cmd.Parameters.AddWithValue("@pattern_id", patternId)
                    cmd.Parameters.AddWithValue("@ryoukin_kbn_id", CInt(rate.Type))
                    ' Name, calculation type and toll type are repeated on every rate row, which
                    ' is why Load can read them from any row.
                    cmd.Parameters.AddWithValue("@pattern_name", price.PatternName)
                    cmd.Parameters.AddWithValue("@unit_size", rate.Unit)
                    cmd.Parameters.AddWithValue("@price", rate.Price)
                    cmd.Parameters.AddWithValue("@calculate_type", CInt(price.CalculateType))
                    cmd.Parameters.AddWithValue("@highway_toll_type", CInt(price.TollwayType))
                    db.ExecuteNonQuery(cmd)
                End Using
            Next
            db.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' 料金区分の単位と単価を基本料金の項目に置きます。基本料金の項目にない区分は読み飛ばします。
    ''' </summary>
    Private Shared Sub SetRate(price As PriceBasic, type As PriceTypes, unit As Integer, value As Decimal)
        ' Cancel has no unit field, so its unit is dropped. A PriceTypes value with no Case here
        ' leaves the price unchanged.
        Select Case type
            Case PriceTypes.Basic
                price.BasicDistanceUnit1 = unit
                price.BasicDistancePrice1 = value
            Case PriceTypes.WaitLoad
                price.WaitLoadUnit = unit
                price.WaitLoadPrice = value
            Case PriceTypes.AgencyFee
                price.AgentFeeUnit = unit
                price.AgentFeePrice = value
            Case PriceTypes.HandleLoad
                price.HandleLoadUnit = unit
                price.HandleLoadPrice = value
            Case PriceTypes.KeepStorage
                price.KeepStorageUnit = unit
                price.KeepStoragePrice = value
            Case PriceTypes.StopAt
                price.StopAtUnit = unit
                price.StopAtPrice = value
            Case PriceTypes.Cancel
                price.CancelPrice = value
            Case PriceTypes.CharterExtraTime
                price.CharterExtraTimeUnit = unit
                price.CharterExtraTimePrice = value
            Case PriceTypes.CharterExtraDistance
                price.CharterExtraDistanceUnit = unit
                price.CharterExtraDistancePrice = value
        End Select
    End Sub

    ''' <summary>
    ''' 基本料金の項目を料金区分ごとの単位と単価にします。
    ''' </summary>
    Private Shared Function GetRates(price As PriceBasic) As IEnumerable(Of (Type As PriceTypes, Unit As Integer, Price As Decimal))
        ' This is the inverse of SetRate and lists the same nine types. Cancel is always written
        ' with unit 0 because PriceBasic has no cancel unit, which matches what Load reads back.
        Return {
            (PriceTypes.Basic, price.BasicDistanceUnit1, price.BasicDistancePrice1),
            (PriceTypes.WaitLoad, price.WaitLoadUnit, price.WaitLoadPrice),
            (PriceTypes.AgencyFee, price.AgentFeeUnit, price.AgentFeePrice),
            (PriceTypes.HandleLoad, price.HandleLoadUnit, price.HandleLoadPrice),
            (PriceTypes.KeepStorage, price.KeepStorageUnit, price.KeepStoragePrice),
            (PriceTypes.StopAt, price.StopAtUnit, price.StopAtPrice),
            (PriceTypes.Cancel, 0, price.CancelPrice),
            (PriceTypes.CharterExtraTime, price.CharterExtraTimeUnit, price.CharterExtraTimePrice),
            (PriceTypes.CharterExtraDistance, price.CharterExtraDistanceUnit, price.CharterExtraDistancePrice)}
    End Function

    Protected Overrides Sub SetTitle()
        ' The title changes only when operator information exists; otherwise it keeps its current
        ' value.
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("基本料金登録 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

#End Region

End Class
