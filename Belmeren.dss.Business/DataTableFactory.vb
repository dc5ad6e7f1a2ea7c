' Builds DataTables for two purposes: charge breakdowns for a slip, and the list of stops on an
' order or regular. Charge rows are appended through AddDataRow, which writes the shared field
' s_orderId into the first column of each row; only the Regular overload of CreateRegularCharge
' sets that field (and resets it to 0 in its Finally), so rows from the other overload carry
' whatever value it holds then. Stop lists come from MySQL queries that return one row per stop,
' ordered by stop number. Database errors in the DataTable builders are caught and shown in a
' topmost message box, and the method returns Nothing or a partly filled table instead of
' throwing.
Imports MySql.Data.MySqlClient
Imports System.Text
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Forms2
Imports Belmeren.Database
Imports Belmeren.Mivetia.Common

''' <summary>
''' All members are Shared, so the class is used without creating an instance.
''' </summary>
Public NotInheritable Class DataTableFactory

    ''' <summary>
    ''' The private constructor keeps callers from instantiating the class.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Order id written as the first value of every charge row; it starts at 0 and returns to 0
    ''' after each Regular-based charge is built.
    ''' </summary>
    Private Shared s_orderId As Integer

    ''' <summary>
    ''' Passes Nothing as the unit, so the row's unit column gets Decimal.Zero.
    ''' </summary>
    Private Shared Sub AddDataRow(ByRef rows As DataRowCollection, ByVal chargeType As PriceTypes, ByVal price As Decimal?)
        AddDataRow(rows, chargeType, price, Nothing)
    End Sub

    ''' <summary>
    ''' Row values are in the order order id, price type, unit, price, which must match the column
    ''' order of the table from DataUtilities.GetOrderChargeStructure.
    ''' </summary>
    Private Shared Sub AddDataRow(ByRef rows As DataRowCollection, ByVal chargeType As PriceTypes, ByVal price As Decimal?, ByVal unit As Object)
        If unit Is Nothing Then
            rows.Add(New Object() {s_orderId, chargeType, Decimal.Zero, price})
        Else
            rows.Add(New Object() {s_orderId, chargeType, unit, price})
        End If
    End Sub

    ''' <summary>
    ''' Builds four rows: the slip-type price, a subtotal equal to that price, the tax on it, and
    ''' price plus tax. For example, price 1000 with a computed tax of 100 gives rows 1000, 1000,
    ''' 100 and 1100.
    ''' </summary>
    Public Shared Function CreateRegularCharge(ByVal regular As Regular, ByVal price As Decimal) As DataTable
        Dim table As DataTable = Nothing

        Try

            ' The tax rate is the one in effect at ServerDate.Now.
            Dim currentTax = Tax.Create(ServerDate.Now)

            Dim taxAmount = Tax.Calculate(price, currentTax.Rate)
            Dim total = price + taxAmount
            ' The connection is used only to fetch the charge table's structure and is disposed
            ' before any rows are added.
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                table = DataUtilities.GetOrderChargeStructure(db)
            End Using

            ' Must be assigned before the AddDataRow calls below so each row is stamped with this
            ' order.
            s_orderId = regular.OrderId

            Dim slipType As PriceTypes
            ' A slip type outside these four cases leaves slipType at its default enum value, and
            ' that value is written into the first row.
            Select Case regular.SlipType

                Case SlipTypes.Regular, SlipTypes.Charter
                    slipType = PriceTypes.RegularOnce
                Case SlipTypes.RegularMonthly, SlipTypes.CharterMonthly
                    slipType = PriceTypes.RegularMonthly
            End Select

            'Regularのコースの料金を設定する
            AddDataRow(table.Rows, slipType, price)

            '小計=合計とする
            AddDataRow(table.Rows, PriceTypes.SalesSubtotalTF, price)

            '消費税項目を追加する
            AddDataRow(table.Rows, PriceTypes.SalesTax, taxAmount)

            '請求料金を設定する

            AddDataRow(table.Rows, PriceTypes.Total, total)

        Catch ex As Exception
            ' On any failure the error is shown here and the method still returns table, which is
            ' Nothing if the structure fetch failed or partly filled if a later step failed.
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(owner,
                                String.Format(Belmeren.Tools.Utilities.Message.MessageText.ErrorDatabaseSelect, ex.Message),
                                "belmeren.dss.Business.TableFactory.CreateRegularCharge",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        Finally
            ' Clears the order id so that rows added later by the other overload do not inherit
            ' this order.
            s_orderId = 0

        End Try

        Return table
    End Function

    ''' <summary>
    ''' Taxes at the rate in effect at ServerDate.Now.
    ''' </summary>
    Public Shared Function CreateRegularCharge(ByVal slipType As SlipTypes, ByVal price As Decimal, ByVal discount As Decimal) As DataTable
        Return CreateRegularCharge(slipType, price, discount, ServerDate.Now)
    End Function

    ''' <summary>
    ''' Builds six rows in this order: basic 0, the slip-type price, the discount, the subtotal, the
    ''' tax and the total. It does not catch exceptions, so callers see them directly.
    ''' </summary>
    Public Shared Function CreateRegularCharge(ByVal slipType As SlipTypes, ByVal price As Decimal, ByVal discount As Decimal, ByVal [date] As DateTime) As DataTable

        Dim table = DataUtilities.GetOrderChargeStructure()

        ' A slip type outside these four cases leaves regularSlipType at its default enum value.
        Dim regularSlipType As PriceTypes
        Select Case slipType
            Case SlipTypes.Regular, SlipTypes.Charter
                regularSlipType = PriceTypes.RegularOnce
                Exit Select
            Case SlipTypes.RegularMonthly, SlipTypes.CharterMonthly
                regularSlipType = PriceTypes.RegularMonthly
                ' Monthly slips are charged with zero price and discount, so the subtotal is 0 and
                ' the tax and total come from Tax.Calculate on 0.
                price = 0
                discount = 0
                Exit Select
        End Select

        AddDataRow(table.Rows, PriceTypes.Basic, Decimal.Zero)
        AddDataRow(table.Rows, regularSlipType, price)
        AddDataRow(table.Rows, PriceTypes.Discount, discount)

        '割引があった場合の単価を計算する
        Dim suryou = price - discount

        AddDataRow(table.Rows, PriceTypes.SalesSubtotalTF, suryou)
        ' The rate comes from the caller's date rather than the current date.
        Dim currentTax = Tax.Create([date])
        Dim taxAmount = Tax.Calculate(suryou, currentTax.Rate)
        AddDataRow(table.Rows, PriceTypes.SalesTax, taxAmount)
        Dim total = suryou + taxAmount
        AddDataRow(table.Rows, PriceTypes.Total, total)

        Return table
    End Function

    ''' <summary>
    ''' Opens its own connection for the query and closes it before returning.
    ''' </summary>
    Public Shared Function CreateStopatList(ByVal orderId As Integer) As DataTable
        Dim table As DataTable = Nothing

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            table = CreateStopatList(orderId, db)
        End Using
        Return table
    End Function

    ''' <summary>
    ''' Returns one row per stop with order number 1 to 18 on the given slip, provided the slip is
    ''' not flagged deleted, ordered by order number. Name and address come from the slip's own stop
    ''' record, with nulls turned into empty strings or 0. On error a message is shown and Nothing
    ''' is returned.
    ''' </summary>
    Public Shared Function CreateStopatList(ByVal orderId As Integer, ByVal db As MySqlFacade) As DataTable
        Dim table As DataTable = Nothing

        Try

            ' Read on each call; it drives the juusho column in the query.
            Dim defaultPrefecture As String = SystemInfo.DefaultPrefecture

            Dim sql As New StringBuilder
            'commandをデータベースソースにセットする
            SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

            'iは都道府県
            sql.AppendLine("select ")
            sql.AppendLine("	DDK.kokyaku_id as id, ")
            sql.AppendLine("	DDK.denpyou_id, ")
            sql.AppendLine("	DDK.order_no, ")
            sql.AppendLine("	coalesce( MK.account_id, MK.id ) as account_id, ")
            sql.AppendLine("	DDK.kokyaku_code, ")
            sql.AppendLine("	coalesce( DDK.kaisha_code, '') as kaisha_code, ")
            sql.AppendLine("	coalesce( DDK.kokyaku_mei, '' ) as kokyaku_mei, ")
            sql.AppendLine("	coalesce( DDK.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ")
            sql.AppendLine("   coalesce( DDK.yuubin_bangou, '' ) as yuubin_bangou, ")
            sql.AppendLine("	coalesce( DDK.juusho1_id, 0 ) as juusho1_id, ")
            ' The prefecture name is dropped when it equals the default prefecture; otherwise it
            ' is prefixed to juusho2. If no prefecture item matches, i.value is NULL, the
            ' comparison is not true, and MySQL's concat returns NULL for juusho.
            sql.AppendLine("	case when i.value = @prefecture THEN DDK.juusho2 ")
            sql.AppendLine("	    else concat( i.value, DDK.juusho2 ) END as juusho, ")
            sql.AppendLine("	coalesce( i.value, '' ) as juusho1, ")
            sql.AppendLine("	coalesce( DDK.juusho2, '' ) as juusho2, ")
            sql.AppendLine("	coalesce( DDK.juusho3, '' ) as juusho3, ")
            sql.AppendLine("	coalesce( DDK.shiten_mei, '' ) as shiten_mei, ")
            sql.AppendLine("	coalesce( DDK.busho_mei, '' ) as busho_mei, ")
            sql.AppendLine("	coalesce( DDK.tantousha_mei, '' ) as tantousha_mei, ")
            sql.AppendLine("	coalesce( DDK.bikou, '' ) as bikou, ")
            ' Falls back to the customer's phone entry number 1 in m_kokyaku_tel when the stop has
            ' no phone of its own.
            sql.AppendLine("	coalesce( DDK.tel, tel.tel ) as tel, ")
            sql.AppendLine("	coalesce( DDK.tachiyori_kubun_id, 0 ) as tachiyori_kubun_id, ")
            sql.AppendLine("	coalesce( item.value, '' ) as tachiyori_kubun_mei, ")
            sql.AppendLine("	DDK.yotei_date, ")
            sql.AppendLine("	DDK.kanryou_date, ")
            ' Adding 0 makes MySQL return the flag as a number; missing flags become 0.
            sql.AppendLine("   coalesce( DDK.reserve_flg +0, 0 ) as reserve_flg, ")
            sql.AppendLine("	kanryou.receiver, ")
            sql.AppendLine("	kanryou.sex, ")
            sql.AppendLine("	kanryou.sign_, ")
            sql.AppendLine("	MK.kakutei_flg ")
            sql.AppendLine("from ")
            sql.AppendLine("	-- 立寄先 ")
            sql.AppendLine("	d_denpyou_kokyaku DDK inner join m_kokyaku MK ")
            sql.AppendLine("		on  DDK.denpyou_id = @denpyou_id ")
            sql.AppendLine("		and MK.id = DDK.kokyaku_id ")
            '管理者の1が入っていても表示しないように設定
            sql.AppendLine("		and DDK.order_no between 1 and 18 ")
            sql.AppendLine("	inner join d_denpyou o ")
            sql.AppendLine("		on  o.id = DDK.denpyou_id ")
            sql.AppendLine("		and o.sakujo_flg = 0 ")
            sql.AppendLine("	left join m_kokyaku_tel tel ")
            sql.AppendLine("		on  DDK.kokyaku_code = tel.kokyaku_code and tel.kokyaku_tel_id = 1 ")
            sql.AppendLine("	left join item ")
            sql.AppendLine("		on  DDK.tachiyori_kubun_id = item.sub_id and item.id = @item_stoptype ")
            sql.AppendLine("	left join item i")
            sql.AppendLine("		on  DDK.juusho1_id = i.sub_id and i.id = 24 ")
            ' Subquery with the receiver name and the sex and sign labels for each stop; each is
            ' an empty string when its id is NULL. It is joined back on both slip id and order
            ' number.
            sql.AppendLine("	left join ")
            sql.AppendLine("	    ( select ")
            sql.AppendLine("			dk.denpyou_id,  ")
            sql.AppendLine("			dk.order_no, ")
            sql.AppendLine("			coalesce( dk.receipt_person, '' )  as receiver, ")
            sql.AppendLine("			case when dk.sex_id  IS NULL THEN '' else sex.value END as sex, ")
            sql.AppendLine("			case when dk.sign_id IS NULL THEN '' else sg.value  END as sign_ ")
            sql.AppendLine("	    from  ")
            sql.AppendLine("			d_denpyou_kokyaku dk ")
            sql.AppendLine("			left join item sex on dk.sex_id = sex.sub_id and sex.id = @item_sex ")
            sql.AppendLine("			left join item sg  on dk.sign_id = sg.sub_id  and sg.id = @item_sign ")
            sql.AppendLine("	    where  ")
            sql.AppendLine("		    dk.order_no between 1 and 18 ) as kanryou ")
            sql.AppendLine("		on  DDK.denpyou_id = kanryou.denpyou_id ")
            sql.AppendLine("		and DDK.order_no = kanryou.order_no ")
            sql.AppendLine("order by ")
            sql.AppendLine("	DDK.order_no; ")

            Using command As New MySqlCommand(sql.ToString)
                command.Parameters.AddWithValue("denpyou_id", orderId)
                command.Parameters.AddWithValue("prefecture", defaultPrefecture)
                command.Parameters.AddWithValue("item_sex", ItemDef.ItemId.Sex)
                command.Parameters.AddWithValue("item_sign", ItemDef.ItemId.SignTypes)
                command.Parameters.AddWithValue("item_stoptype", ItemDef.ItemId.StopAtKbn)
                Dim resultTable As New DataTable
                ' The table given to db.GetDataTable already has reserve_flg declared as Integer,
                ' defaulting to 0.
                resultTable.Columns.Add("reserve_flg", GetType(Integer)).DefaultValue = 0

                table = db.GetDataTable(command, resultTable)
            End Using
        Catch ex As Exception
            ' After this message, table stays Nothing and is returned as such.
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(owner,
                                String.Format(Belmeren.Tools.Utilities.Message.MessageText.ErrorDatabaseSelect, ex.Message),
                                "belmeren.dss.Business.TableFactory.CreateStopat",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        End Try

        Return table
    End Function


    ''' <summary>
    ''' Returns an unexecuted command and does not catch errors; the caller attaches a connection
    ''' and owns its disposal. Unlike CreateStopatList, names, addresses and the phone fallback come
    ''' from the customer master (MK). The prefecture and its item group are passed as parameters.
    ''' It also leaves out the scheduled date, reserve flag and confirmed flag.
    ''' </summary>
    Public Shared Function GetStopAtList(ByVal orderId As Integer, ByVal prefecture As String) As MySqlCommand

        Dim sql As New StringBuilder
        'コマンドテキストを設定
        'commandをデータベースソースにセットする
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("	DDK.denpyou_id, ")
        sql.AppendLine("	DDK.order_no, ")
        sql.AppendLine("	MK.id, ")
        sql.AppendLine("	coalesce( MK.account_id, MK.id ) as account_id, ")
        sql.AppendLine("	MK.kokyaku_code, ")
        sql.AppendLine("	coalesce( MK.kaisha_code, '') as kaisha_code, ")
        sql.AppendLine("	coalesce( MK.kokyaku_mei, '' ) as kokyaku_mei, ")
        sql.AppendLine("	coalesce( MK.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ")
        sql.AppendLine("	coalesce( MK.juusho1_id, 0 ) as juusho1_id, ")
        ' Same prefecture rule as CreateStopatList, but compared against the caller's prefecture
        ' argument.
        sql.AppendLine("	case when i.value = @prefecture THEN MK.juusho2 ")
        sql.AppendLine("	    else concat( i.value, MK.juusho2 ) END as juusho, ")
        sql.AppendLine("	coalesce( i.value, '' ) as juusho1, ")
        sql.AppendLine("	coalesce( MK.juusho2, '' ) as juusho2, ")
        sql.AppendLine("	coalesce( MK.juusho3, '' ) as juusho3, ")
        sql.AppendLine("	coalesce( MK.shiten_mei, '' ) as shiten_mei, ")
        sql.AppendLine("	coalesce( MK.busho_mei, '' ) as busho_mei, ")
        sql.AppendLine("	coalesce( DDK.tantousha_mei, '' ) as tantousha_mei, ")
        sql.AppendLine("	coalesce( MK.bikou, '' ) as bikou, ")
        sql.AppendLine("	coalesce( DDK.tel, tel.tel ) as tel, ")
        sql.AppendLine("	coalesce( DDK.tachiyori_kubun_id, 0 ) as tachiyori_kubun_id, ")
        sql.AppendLine("	coalesce( item.value, '' ) as tachiyori_kubun_mei, ")
        sql.AppendLine("	DDK.kanryou_date, ")
        sql.AppendLine("	kanryou.receiver, ")
        sql.AppendLine("	kanryou.sex, ")
        sql.AppendLine("	kanryou.sign_ ")
        sql.AppendLine("from ")
        sql.AppendLine("	-- 立寄先 ")
        sql.AppendLine("	d_denpyou_kokyaku DDK inner join m_kokyaku MK ")
        sql.AppendLine("		on  DDK.denpyou_id = @denpyou_id ")
        sql.AppendLine("		and MK.id = DDK.kokyaku_id ")
        '管理者の1が入っていても表示しないように設定
        sql.AppendLine("		and DDK.order_no between 1 and 18 ")
        sql.AppendLine("	inner join d_denpyou o ")
        sql.AppendLine("		on  o.id = DDK.denpyou_id ")
        sql.AppendLine("		and o.sakujo_flg = 0 ")
        sql.AppendLine("	left join m_kokyaku_tel tel ")
        sql.AppendLine("		on  MK.kokyaku_code = tel.kokyaku_code and tel.kokyaku_tel_id = 1 ")
        sql.AppendLine("	left join item ")
        sql.AppendLine("		on  DDK.tachiyori_kubun_id = item.sub_id and item.id = @item_stoptype ")
        sql.AppendLine("	left join item i")
        sql.AppendLine("		on  MK.juusho1_id = i.sub_id and i.id = @item_prefecture ")
        sql.AppendLine("	left join ")
        sql.AppendLine("	    ( select ")
        sql.AppendLine("			dk.denpyou_id,  ")
        sql.AppendLine("			dk.order_no, ")
        sql.AppendLine("			coalesce( dk.receipt_person, '' )  as receiver, ")
        sql.AppendLine("			case when dk.sex_id  IS NULL THEN '' else sex.value END as sex, ")
        sql.AppendLine("			case when dk.sign_id IS NULL THEN '' else sg.value  END as sign_ ")
        sql.AppendLine("	    from  ")
        sql.AppendLine("			d_denpyou_kokyaku dk ")
        sql.AppendLine("			left join item sex on dk.sex_id = sex.sub_id and sex.id = @item_sex ")
        sql.AppendLine("			left join item sg  on dk.sign_id = sg.sub_id  and sg.id = @item_sign ")
        sql.AppendLine("	    where  ")
        sql.AppendLine("		    dk.order_no between 1 and 18 ) as kanryou ")
        sql.AppendLine("		on  DDK.denpyou_id = kanryou.denpyou_id ")
        sql.AppendLine("		and DDK.order_no = kanryou.order_no ")
        sql.AppendLine("order by ")
        sql.AppendLine("	DDK.order_no; ")

        Dim command As New MySqlCommand(sql.ToString)
        command.Parameters.AddWithValue("denpyou_id", orderId)
        command.Parameters.AddWithValue("prefecture", prefecture)
        command.Parameters.AddWithValue("item_sex", ItemDef.ItemId.Sex)
        command.Parameters.AddWithValue("item_sign", ItemDef.ItemId.SignTypes)
        command.Parameters.AddWithValue("item_prefecture", ItemDef.ItemId.Prefecture)
        command.Parameters.AddWithValue("item_stoptype", ItemDef.ItemId.StopAtKbn)
        ' The command has no connection set; it is built here and executed elsewhere.
        Return command

    End Function

    ''' <summary>
    ''' Opens its own connection for the query and closes it before returning.
    ''' </summary>
    Public Shared Function CreateRegulerStopatList(ByVal regularId As Integer) As DataTable

        Dim table As DataTable = Nothing

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            table = CreateRegulerStopatList(db, regularId)
        End Using
        Return table
    End Function

    ''' <summary>
    ''' The query comes from RegularSelector.GetRegulerStopAtList. On error a message is shown, with
    ''' the same caption as CreateStopatList, and Nothing is returned.
    ''' </summary>
    Public Shared Function CreateRegulerStopatList(ByVal db As MySqlFacade, ByVal regularId As Integer) As DataTable

        Dim table As DataTable = Nothing

        Try
            table = db.GetDataTable(RegularSelector.GetRegulerStopAtList(regularId))

        Catch ex As Exception
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(owner,
                        String.Format(Belmeren.Tools.Utilities.Message.MessageText.ErrorDatabaseSelect, ex.Message),
                        "belmeren.dss.Business.TableFactory.CreateStopat",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        End Try

        Return table
    End Function

End Class
