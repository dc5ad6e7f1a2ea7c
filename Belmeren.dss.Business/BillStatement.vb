' Holds one billing statement for an account over a period and works out its balances. Two paths
' fill it. When IsHistory is set, SetOrderData reads the saved detail rows and the saved address
' back. Otherwise it clears the amounts and SetData pulls the previous balance, receipts,
' adjustments and the current charge from the database; Calculate then derives the carry-over and
' the present balance. EndDate or SetHistoryData must run before BestDiscount, SetData or
' SetOrderData are used, because only those create the BillStatementSum that they depend on.
Option Explicit On
Option Strict On

Imports MySql.Data.MySqlClient
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports Belmeren.dss.Forms2
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities.DateTimeExtension

Public NotInheritable Class BillStatement
    ''' <summary>
    ''' The constructor leaves _StatementSum and _Account as Nothing. Setting EndDate or calling
    ''' SetHistoryData supplies the first, and the caller must assign the second.
    ''' </summary>
    Public Sub New()
        _BillCode = ""
        _FullAddress = ""

        '割引関連項目をクリアする
        _BestDiscount = 0D
        _CarryOver = 0D
        _BiscountRate = 0D
        _PresentBalance = 0D
        _PresentCharge = 0D
        _PreviousAdjustment = 0D
        _PreviousBalance = 0D
        _PreviousReceipt = 0D
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' SetHistryAccount reads and overwrites Zipcode, Name and Telephone on this Customer object,
    ''' so it must be assigned before SetOrderData runs in history mode.
    ''' </summary>
    Private _Account As Customer
    Public Property Account() As Customer
        Get
            Return _Account
        End Get
        Set(ByVal value As Customer)
            _Account = value
        End Set
    End Property

    Private _AccountCode As String = ""
    Public Property AccountCode() As String
        Get
            Return _AccountCode
        End Get
        Set(ByVal value As String)
            _AccountCode = value
        End Set
    End Property

    Private _AccountId As Int32
    Public Property AccountId() As Int32
        Get
            Return _AccountId
        End Get
        Set(ByVal value As Int32)
            _AccountId = value
        End Set
    End Property

    Private _BeginDate As Date
    Public Property BeginDate() As Date
        Get
            Return _BeginDate
        End Get
        Set(ByVal value As Date)
            _BeginDate = value
        End Set
    End Property

    ''' <summary>
    ''' This can only be set through SetHistoryData or SetNewBillCode.
    ''' </summary>
    Private _BillCode As String = ""
    Public ReadOnly Property BillCode() As String
        Get
            Return _BillCode
        End Get
    End Property

    Private _BillId As Int32
    Public Property BillId() As Int32
        Get
            Return _BillId
        End Get
        Set(ByVal value As Int32)
            _BillId = value
        End Set
    End Property

    Private _DetailTable As DataTable
    Public ReadOnly Property DetailTable() As DataTable
        Get
            Return _DetailTable
        End Get
    End Property

    Private _EndDate As Date
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            ' Each assignment replaces the sum object with a new one built for the new end date,
            ' which discards any discount or totals the previous instance held.
            _EndDate = value

            '請求合計クラスを生成する
            _StatementSum = New BillStatementSum(_EndDate)
        End Set
    End Property

    Private _FullAddress As String = ""
    Public Property FullAddress() As String
        Get
            Return _FullAddress
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_FullAddress, value) Then
                _FullAddress = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This chooses the path SetOrderData takes: saved history rows when True, a fresh
    ''' recalculation from order data when False.
    ''' </summary>
    Private _IsHistroy As Boolean
    Public Property IsHistory As Boolean
        Get
            Return _IsHistroy
        End Get
        Set(value As Boolean)
            _IsHistroy = value
        End Set
    End Property

    Private _PayPlanDate As Date
    Public Property PaymentDate() As Date
        Get
            Return _PayPlanDate
        End Get
        Set(ByVal value As Date)
            _PayPlanDate = value
        End Set
    End Property

    Private _Message As String
    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Message, value) Then
                _Message = value
            End If
        End Set
    End Property

    Private _StatementSum As BillStatementSum
    Public ReadOnly Property StatementSum() As BillStatementSum
        Get
            Return _StatementSum
        End Get
    End Property

    Private _SubmitDate As Date
    Public Property SubmitDate() As Date
        Get
            Return _SubmitDate
        End Get
        Set(ByVal value As Date)
            _SubmitDate = value
        End Set
    End Property

#Region "割引項目"
    Private _BestDiscount As Decimal = 0D
    ''' <summary>
    ''' The setter requires _StatementSum to exist. It passes the discount to the sum object, takes
    ''' that object's discounted PresentCharge as this statement's charge, and then recalculates
    ''' CarryOver and PresentBalance.
    ''' </summary>
    Public Property BestDiscount() As Decimal
        Get
            Return _BestDiscount
        End Get
        Set(ByVal value As Decimal)
            _BestDiscount = value

            '集計項目の割引（税込）プロパティを上書きする
            _StatementSum.BestDiscount = _BestDiscount

            '本日の請求金額を割引適用する
            PresentCharge = _StatementSum.PresentCharge

            '再計算
            Calculate()
        End Set
    End Property

    ''' <summary>
    ''' Calculate derives this as PreviousBalance - (PreviousReceipt + PreviousAdjustment), and
    ''' PresentBalance as CarryOver + PresentCharge. For example, 10000, 8000 and 500 give 1500; a
    ''' PresentCharge of 3000 then gives 4500.
    ''' </summary>
    Private _CarryOver As Decimal = 0D
    Public Property CarryOver() As Decimal
        Get
            Return _CarryOver
        End Get
        Private Set(ByVal value As Decimal)
            _CarryOver = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike BestDiscount, setting this triggers no recalculation.
    ''' </summary>
    Private _BiscountRate As Decimal = 0D
    Public Property DiscountRate() As Decimal
        Get
            Return _BiscountRate
        End Get
        Set(ByVal value As Decimal)
            _BiscountRate = value
        End Set
    End Property

    ''' <summary>
    ''' Only Calculate and SetHistoryData assign this, so it reflects the last recalculation or the
    ''' saved value.
    ''' </summary>
    Private _PresentBalance As Decimal = 0D
    Public Property PresentBalance() As Decimal
        Get
            Return _PresentBalance
        End Get
        Private Set(ByVal value As Decimal)
            _PresentBalance = value
        End Set
    End Property

    Private _PresentCharge As Decimal = 0D
    Public Property PresentCharge() As Decimal
        Get
            Return _PresentCharge
        End Get
        Private Set(ByVal value As Decimal)
            _PresentCharge = value
        End Set
    End Property

    Private _PreviousAdjustment As Decimal = 0D
    Public Property PreviousAdjustment() As Decimal
        Get
            Return _PreviousAdjustment
        End Get
        Private Set(ByVal value As Decimal)
            _PreviousAdjustment = value
        End Set
    End Property

    Private _PreviousBalance As Decimal = 0D
    Public Property PreviousBalance() As Decimal
        Get
            Return _PreviousBalance
        End Get
        Private Set(ByVal value As Decimal)
            _PreviousBalance = value
        End Set
    End Property

    Private _PreviousReceipt As Decimal = 0D
    Public Property PreviousReceipt() As Decimal
        Get
            Return _PreviousReceipt
        End Get
        Private Set(ByVal value As Decimal)
            _PreviousReceipt = value
        End Set
    End Property
#End Region

    '計算を行う
    Private Sub Calculate()
        '繰り越し額 = 前回請求額 - 前回入金額 - 前回調整額
        CarryOver = PreviousBalance - (PreviousReceipt + PreviousAdjustment)

        '今回請求額 = 繰り越し額 + 今回請求額
        PresentBalance = CarryOver + PresentCharge
    End Sub

    ''' <summary>
    ''' SetOrderData assigns this as the sum of the detail table's sales column. It is separate from
    ''' the figure GetChargeSumValue uses.
    ''' </summary>
    Private _Sales As Decimal
    Public Property Sales() As Decimal
        Get
            Return _Sales
        End Get
        Set(ByVal value As Decimal)
            If _Sales <> value Then
                _Sales = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' GetChargeSumValue(rate) resets this to zero and fills it in only when the tax type is
    ''' outer-side. If the query does not return exactly one row, the previous value stays.
    ''' </summary>
    Private _Tax As Decimal
    Public Property Tax() As Decimal
        Get
            Return _Tax
        End Get
        Set(ByVal value As Decimal)
            If _Tax <> value Then
                _Tax = value
            End If
        End Set
    End Property
#End Region

#Region "メソッド"
    ''' <summary>
    ''' Sales and Tax are left untouched here. The fields behind BestDiscount and DiscountRate are
    ''' written directly so the BestDiscount setter's recalculation does not run.
    ''' </summary>
    Public Sub ClearCharge()
        'クラス内変数のクリア
        PresentCharge = 0D
        PreviousBalance = 0D
        PreviousReceipt = 0D
        PreviousAdjustment = 0D
        CarryOver = 0D
        PresentBalance = 0D
        _BestDiscount = 0D
        _BiscountRate = 0D

        '集計クラスの内情報クリア
        If _StatementSum IsNot Nothing Then _StatementSum.Clear()
    End Sub

    '本当の請求金額・入金額を集計する
    Private Function GetChargeSumValue(ByVal rate As Decimal) As Decimal
        ' Returns Sales + Tax + Receipt + Discount for the period's single summary row, or 0 when
        ' the query yields any other row count. As a side effect, it sets the Tax property.
        Dim ReturnValue As Decimal = 0D
        Dim SumTable As DataTable = Nothing
        '請求金額、入金額、調整額の合計を取得する
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The period runs from the start of BeginDate's day to the DateEnd of EndDate.
            SumTable = db.GetDataTable(BillSelector.GetBillDetailCharge(_BeginDate.Date, _EndDate.DateEnd, _AccountCode))
        End Using
        If SumTable?.Rows.Count = 1 Then
            With SumTable.Rows(0)
                Dim Sales As Decimal = .ToDecimal("sales")
                Dim Receipt As Decimal = .ToDecimal("advance") '入金
                Dim Discount As Decimal = .ToDecimal("discount") '調整

                '特殊処理：消費税は外税表示
                Tax = 0D
                ' Tax is added only for outer-side tax. Otherwise the total is Sales + Receipt +
                ' Discount.
                If SystemInfo.TaxType = Forms2.TaxType.OuterSide Then
                    Tax = Forms2.Tax.Calculate(Sales, rate)
                End If

                '請求金額 = 売上 + 税額 + 入金 + 調整
                ReturnValue = Sales + Tax + Receipt + Discount
            End With
        End If
        ' Reset empties the table once the needed values are read, because only the computed total
        ' is returned.
        If SumTable IsNot Nothing Then SumTable.Reset()

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returns the "price" value of the first row for one charge type. It returns 0 when no rows
    ''' come back or the value is DBNull.
    ''' </summary>
    Private Function GetChargeSumValue(ByVal types As GetOrderChargeTypes) As Decimal
        Dim ReturnValue As Decimal = 0D
        Dim SumTable As DataTable = Nothing
        '請求金額、入金額、調整額の合計を取得する
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SumTable = db.GetDataTable(BillSelector.GetBillDetailCharge(_BeginDate.Date, _EndDate.DateEnd, _AccountCode, types))
        End Using
        If SumTable?.Rows.Count > 0 Then
            If Not IsDBNull(SumTable?.Rows(0)("price")) Then
                ReturnValue = CDec(SumTable?.Rows(0)("price"))
            End If
        End If
        If SumTable IsNot Nothing Then SumTable.Reset()

        Return ReturnValue
    End Function

    '請求明細テーブルを取得する
    Private Function GetDetailTable() As DataTable
        '伝票をセレクトする
        Dim DetailTable As DataTable = Nothing
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' A final argument of 0 is passed to GetBillDetail, as in the other call sites.
            DetailTable = db.GetDataTable(BillSelector.GetBillDetail(_BeginDate, _EndDate, _AccountCode, 0))
        End Using
        '伝票データがあれば備考を切り詰める
        If SystemInfo.IsQuaveto AndAlso DetailTable IsNot Nothing Then
            For Each row As DataRow In DetailTable.Rows
                ' The remark is cut to at most 38 characters and then trimmed, so the result can
                ' be shorter than 38.
                If row("seikyuu_bikou").ToString.Length > 38 Then
                    row("seikyuu_bikou") = row("seikyuu_bikou").ToString.Substring(0, 38).Trim
                Else
                    row("seikyuu_bikou") = row("seikyuu_bikou").ToString.Trim
                End If
            Next
        End If

        '託送便の項目の助詞だけ表示
        For Each R As DataRow In DetailTable.Rows
            ' For rows whose denpyou_shubetsu_id is 130, the receipt, deliver and distance columns
            ' are overwritten with the takuhaibin name, unit price and count. "その他" in
            ' ryoukin_kubun is shown as "宅配便".
            If R.ToInt32("denpyou_shubetsu_id") = 130 Then
                R("receipt") = R("takuhaibin_mei").ToString.Trim
                R("deliver") = R("takuhaibin_tanka").ToString.Trim
                R("distance") = R("takuhaibin_count").ToString.Trim
                R("ryoukin_kubun") = R("ryoukin_kubun").ToString.Replace("その他", "宅配便")
            End If
        Next

        Return DetailTable
    End Function

    '設定されている請求先IDがNULLなら請求先の情報を登録しておく
    Private Sub SetHistryAccount()
        '法人が存在する場合は実行する
        If SystemInfo.IsWithCorporation Then
            ' This runs only when SystemInfo.IsWithCorporation is set. Otherwise the address and
            ' message keep their current values.
            Dim Sql As New StringBuilder
            SetMethodAndDatabaseName(Sql, MethodBase.GetCurrentMethod())
            Sql.AppendLine("select  ")
            Sql.AppendLine("	seikyuu_id, zipcode, address, name, telephone, message ")
            Sql.AppendLine("from d_seikyuu_address ")
            Sql.AppendLine("where seikyuu_id = @seikyuu_id; ")

            Dim T As DataTable = Nothing
            Using Cmd As New MySqlCommand(Sql.ToString)
                Cmd.Parameters.AddWithValue("@seikyuu_id", Me.BillId)
                Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    T = db.GetDataTable(Cmd)
                End Using
            End Using
            ' With no saved address row, the address falls back to the customer's current
            ' FullAddress.
            If T?.Rows.Count = 0 Then
                Me.FullAddress = Me.Account.FullAddress
            Else
                ' A saved row overrides the address and the message, and writes the saved zipcode,
                ' name and telephone into the shared Customer object.
                With T?.Rows(0)
                    Me.Account.Zipcode = (.Item("zipcode").ToString)
                    Me.FullAddress = (.Item("address").ToString)
                    Me.Account.Name = (.Item("name").ToString)
                    Me.Account.Telephone = (.Item("telephone").ToString)
                    '伝達事項
                    Me.Message = (.Item("message").ToString)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' This mirrors GetDetailTable but reads rows by BillId and account from the history query. It
    ''' applies the same remark truncation and the same rewrite of type-130 rows.
    ''' </summary>
    Private Function GetHistoryDetailTable() As DataTable
        '請求明細データを取得する
        Dim BillDetailTable As DataTable = Nothing
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            '請求データを取得する
            BillDetailTable = db.GetDataTable(BillSelector.GetBillHistoryDetail(_BillId, _AccountCode))
        End Using
        '取得成功時に実行
        If SystemInfo.IsQuaveto AndAlso BillDetailTable IsNot Nothing Then
            For Each row As DataRow In BillDetailTable.Rows
                If row("seikyuu_bikou").ToString.Length > 38 Then
                    row("seikyuu_bikou") = row("seikyuu_bikou").ToString.Substring(0, 38).Trim
                Else
                    row("seikyuu_bikou") = row("seikyuu_bikou").ToString.Trim
                End If
            Next
        End If

        '託送便の項目の助詞だけ表示
        For Each R As DataRow In BillDetailTable.Rows
            If R.ToInt32("denpyou_shubetsu_id") = 130 Then
                R("receipt") = R("takuhaibin_mei").ToString.Trim
                R("deliver") = R("takuhaibin_tanka").ToString.Trim
                R("distance") = R("takuhaibin_count").ToString.Trim
                R("ryoukin_kubun") = R("ryoukin_kubun").ToString.Replace("その他", "宅配便")
            End If
        Next

        Return BillDetailTable
    End Function

    '前回請求金額を取得する（履歴から取得する）
    Private Function GetPreviousChargeValue(ByVal [date] As Nullable(Of DateTime)) As Decimal
        Dim ReturnValue As Decimal = 0D
        Dim SumTable As DataTable = Nothing
        '請求日付時点での指定顧客の請求金額、入金額、調整額の合計を取得する
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The query is given the date passed to SetOrderData. It is not derived from BeginDate
            ' or EndDate.
            SumTable = db.GetDataTable(BillSelector.GetPreviousBillDetail([date], _AccountCode))
        End Using
        If SumTable?.Rows.Count > 0 Then
            ' A missing row or a DBNull present_balance yields 0, which makes the carry-over start
            ' from nothing.
            If Not IsDBNull(SumTable?.Rows(0)("present_balance")) Then
                ReturnValue = CDec(SumTable?.Rows(0)("present_balance"))
            End If
        End If
        If SumTable IsNot Nothing Then SumTable.Reset()

        Return ReturnValue
    End Function

    'データセットに履歴情報をセットする
    Public Sub SetHistoryData(billId As Integer, billCode As String, accountCode As String, submitDate As Date, beginDate As Date, endDate As Date, payPlanDate As Date,
                              previousBalance As Decimal, previousReceipt As Decimal, previousAdjustment As Decimal,
                              carryOver As Decimal, presentCharge As Decimal, presentBalance As Decimal, bestDiscount As Decimal, discountRate As Decimal)
        '金額を直接設定しないのは仮想金額がセットされない為
        ClearCharge()

        '請求番号が -1 の場合は新規データ
        _BillId = billId
        ' Assigning the backing fields directly skips the EndDate setter, so _StatementSum is
        ' rebuilt only once below, after ClearCharge has reset it.
        _BillCode = billCode    '請求番号
        _AccountCode = accountCode
        _SubmitDate = submitDate
        _BeginDate = beginDate
        _EndDate = endDate
        _PayPlanDate = payPlanDate

        '請求履歴から取得する値
        Me.PreviousBalance = previousBalance
        Me.PreviousReceipt = previousReceipt
        Me.PreviousAdjustment = previousAdjustment
        Me.CarryOver = carryOver
        Me.PresentCharge = presentCharge
        Me.PresentBalance = presentBalance
        ' The backing fields are written instead of going through BestDiscount. The setter would
        ' replace the saved PresentCharge with the sum object's value and rerun Calculate,
        ' overwriting the saved CarryOver and PresentBalance.
        _BestDiscount = bestDiscount
        _BiscountRate = discountRate

        '仮想請求額の算出の為、請求サマリークラスを生成する
        _StatementSum = New BillStatementSum(_EndDate)
        '請求更新の場合、割引額を設定する
        _StatementSum.SetData(_BillId, _BestDiscount)
    End Sub

    ''' <summary>
    ''' The caller's MySqlFacade is used instead of a new connection. The method returns False when
    ''' the generated code is empty.
    ''' </summary>
    Public Function SetNewBillCode(ByVal db As MySqlFacade) As Boolean
        _BillCode = db.ExecuteScalar(BillSelector.GetNewSeikyuuCode(_EndDate)).ToString
        Return Not String.IsNullOrEmpty(_BillCode)
    End Function


    '請求系の情報をセットする
    Private Sub SetData(ByVal [date] As Nullable(Of DateTime), ByVal update As Boolean)
        ' The steps run in order. If one throws, the later amounts keep the zeros ClearCharge
        ' left, and the method still continues to the sum object and Calculate after the message.
        Try
            '前回請求額：前回から繰越額へ
            PreviousBalance = GetPreviousChargeValue([date])

            '過去分請求元の入金額総額 … 常にマイナスで表現されなければならない
            PreviousReceipt = GetChargeSumValue(GetOrderChargeTypes.ReceiptMoney) * -1

            '過去分請求元の調整額総額 … 常にマイナスで表現されなければならない
            PreviousAdjustment = GetChargeSumValue(GetOrderChargeTypes.Adjustment) * -1

            '今回請求額
            PresentCharge = GetChargeSumValue(Forms2.Tax.Create(_EndDate).Rate)
        Catch ex As Exception
            ' The temporary TopMost owner form keeps the error box above other windows and is
            ' disposed as soon as the box closes.
            Using OwnerForm As New Form With {.TopMost = True}
                MessageBox.Show(OwnerForm, String.Format("前回請求金額・入金額の読み込みに失敗しました。{0}{1}", vbNewLine, ex.Message), "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        End Try

        '請求金額
        _StatementSum.SetData(_AccountCode, _BeginDate, _EndDate, update)

        '計算の再セット
        Calculate()
    End Sub


    '注文情報データをもとに、請求額データをセットする
    Public Sub SetOrderData(ByVal [date] As Nullable(Of DateTime), ByVal update As Boolean)
        Try
            '履歴データは取得のみ
            If _IsHistroy Then
                ' In history mode, no amounts are reloaded or recalculated. The values from
                ' SetHistoryData stay, and only the rows and address are read.
                _DetailTable = Me.GetHistoryDetailTable
                SetHistryAccount()
            Else
                '残りは集計しなおし
                ClearCharge()

                '請求データを読み込む
                SetData([date], update)

                ' The detail rows are loaded after SetData, so an error in the amount queries is
                ' reported separately and does not stop the rows from loading.
                _DetailTable = GetDetailTable()
            End If

            '今回金額を再計算する
            Sales = _DetailTable.AsEnumerable.Select(Function(row) row.ToDecimal("sales")).Sum
        Catch ex As Exception
            Using OwnerForm As New Form With {.TopMost = True}
                MessageBox.Show(OwnerForm, String.Format("請求明細データの読み込みに失敗しました。{0}{1}", vbNewLine, ex.Message), "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the stored carry_over, present_charge and present_balance for BillId still
    ''' equal the in-memory CarryOver, PresentCharge and PresentBalance.
    ''' </summary>
    Public Function ValidateUpdate() As Boolean
        Dim Result As Boolean
        Dim Sql As New StringBuilder
        SetMethodAndDatabaseName(Sql, MethodBase.GetCurrentMethod())
        Sql.AppendLine("select ")
        Sql.AppendLine("	coalesce(dsd.carry_over,      0) as carry_over, ")
        Sql.AppendLine("	coalesce(dsd.present_charge,  0) as present_charge, ")
        Sql.AppendLine("	coalesce(dsd.present_balance, 0) as present_balance ")
        Sql.AppendLine("from ")
        Sql.AppendLine("	d_seikyuu_detail dsd ")
        Sql.AppendLine("where ")
        Sql.AppendLine("	dsd.id = @seikyuu_id; ")

        Dim T As DataTable = Nothing
        Using Cmd As New MySqlCommand(Sql.ToString)
            Cmd.Parameters.AddWithValue("@seikyuu_id", Me._BillId)
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                T = db.GetDataTable(Cmd)
            End Using
        End Using
        If T?.Rows.Count > 0 Then
            With T?.Rows(0)
                Dim dbCarryOver As Decimal = .ToDecimal("carry_over")
                Dim dbPresentCharge As Decimal = .ToDecimal("present_charge")
                Dim dbPresentBalance As Decimal = .ToDecimal("present_balance")
                ' The comparison is exact decimal equality. For example, 1500.00 against 1500
                ' matches, but 1500.01 does not.
                Result = dbCarryOver = CarryOver AndAlso dbPresentCharge = PresentCharge AndAlso dbPresentBalance = PresentBalance
            End With
        Else
            ' With no stored row for this BillId, there is nothing to conflict with, so the check
            ' passes.
            Result = True
        End If
        If T IsNot Nothing Then T.Reset()

        Return Result
    End Function
#End Region

End Class
