Imports System.ComponentModel
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities.Message
Imports MySql.Data.MySqlClient

''' <summary>
''' 常駐便 (定期便) の伝票の修正・確定の画面です。配送画面から、表示する伝票 (Current) を設定して開きます。
''' 一便金額・超過距離・超過時間・付加料金・値引・立替から売上小計・消費税・合計を計算し、
''' 更新 (F11) で伝票料金を保存し、確定 (F10) でさらに伝票を確定状態にします。
''' </summary>
Partial Public Class CharterOrderForm

    ''' <summary>この画面が読み書きする伝票料金の区分 (更新でこの区分の行を書き直します)</summary>
    Private Shared ReadOnly EditedPriceTypes As PriceTypes() = {
        PriceTypes.RegularOnce, PriceTypes.RegularMonthly, PriceTypes.CharterExtraDistance, PriceTypes.CharterExtraTime,
        PriceTypes.Supplement, PriceTypes.CustomerDiscount, PriceTypes.SalesSubtotalTF, PriceTypes.SalesTax,
        PriceTypes.DispatchA, PriceTypes.LocalDeliveryA, PriceTypes.HighwayA, PriceTypes.AccommodationA, PriceTypes.SupplementA,
        PriceTypes.OtherA, PriceTypes.AdvanceSubtotalTF, PriceTypes.Total}

    ''' <summary>
    ''' Tax rate for Calculate, set by LoadOrder from the order's account date, else its
    ''' registration date, else the server's current date; it stays 0 until an order has been
    ''' loaded.
    ''' </summary>
    Private _taxRate As Decimal

    ''' <summary>表示する伝票 (Current) の ID (伝票がなければ 0)</summary>
    Public ReadOnly Property OrderId As Integer
        Get
            ' Gives 0 when Current is Nothing, so callers can read the ID before any order is set.
            Return If(Current Is Nothing, 0, Current.伝票ID)
        End Get
    End Property

#Region " 読み込み "

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Skips all setup in the designer or before SystemInfo has an instance, because LoadOrder
        ' below opens database connections.
        If DesignMode OrElse Not SystemInfo.HasInstance Then
            Return
        End If
        CloseCancel = False
        SetControls(cstAccount, cstClient, Nothing, payment, Nothing)
        ' F10 and F11 both get an UpdateEventer; they differ only in label and in the Boolean
        ' argument, True for F10 and False for F11.
        btn04.Eventer = New ClearEventer(Me, "元に戻す(F4)")
        btn10.Eventer = New UpdateEventer(Me, "確 定(F10)", True)
        btn11.Eventer = New UpdateEventer(Me, "更 新(F11)", False)
        btn12.Eventer = New CloseEventer(Me, "閉じる(F12)")
        ' The unused function keys get a NullEventer so every button from btn01 to btn12 has an
        ' Eventer.
        For Each button In {btn01, btn02, btn03, btn05, btn06, btn07, btn08, btn09}
            button.Eventer = New NullEventer(Me)
        Next
        ' The pattern list is filled before LoadOrder so that setting SelectedValue to the order's
        ' pattern finds a matching item.
        PatternInfos.SetComboBox(cboPattern, OperatorInfo, False)
        LoadOrder()
    End Sub

    ''' <summary>表示する伝票 (Current) の内容と料金を読み込んで表示します。</summary>
    Private Sub LoadOrder()
        ' While this flag is set, Calculate, SetExtraPrice and the pattern handler return at once.
        ' Without it, loading the extra-distance quantity would overwrite the saved extra price
        ' with the rate table's price, and the totals would be recomputed from half-filled boxes.
        _isInitializing = True
        Try
            ' With no Current order the Return exits the whole method after Finally, so Calculate
            ' at the end is skipped, and a Nothing _charge makes btnOption_Click do nothing.
            If Current Is Nothing Then
                _order = New Order()
                _charge = Nothing
                Return
            End If
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                _order = Order.Create(db, Current.伝票ID)
                _rate = New RateManager(_order.PatternId, db)
                ' This Charge carries the supplement totals and is the object OptionChargeForm
                ' edits and PriceOptions.Update saves. It must exist before SetPrices, which
                ' writes into it.
                _charge = New Charge With {.OrderId = _order.OrderId}
                ' Only the first driver (GetDriver(1)) is shown; a Nothing Drivers list leaves
                ' _driver Nothing, and ShowDriver then returns early.
                _driver = If(_order.Drivers Is Nothing, Nothing, _order.Drivers.GetDriver(1))
                SetPrices(db.GetDataTable(OrderSelector.GetOrderCharge(_order.OrderId)))
            End Using
            _taxRate = Tax.Create(If(_order.AccountDate, If(_order.RegistDate, Belmeren.Tools.Utilities.ServerDate.Now()))).Rate

            txtOrderCode.Text = _order.Code
            lblStatusName.Text = _order.StatusName
            lblTitle.Text = Current.定期便名
            lblBizDay.Text = If(_order.RegistDate.HasValue, _order.RegistDate.Value.ToString("yyyy/MM/dd (ddd)"), "")
            ' This raises SelectedIndexChanged, but the handler returns while _isInitializing is
            ' set, so _rate stays the one built from the order's pattern above.
            cboPattern.SelectedValue = _order.PatternId
            txtNoteOrder.Text = _order.OrderNote
            txtNoteAccount.Text = _order.AccountNote
            chkTuuchi.Checked = _order.DriverNoticeFlag
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                cstClient.SetCustomerInfo(Customer.Create(db, _order.ClientId))
                cstAccount.SetCustomerInfo(Customer.Create(db, _order.AccountId))
            End Using
            payment.SetAccont(_order.AccountId, _order.PatternId)
            dateRegist.Value = _order.RegistDate
            dateUpdate.Value = _order.UpdateDate
            txtRegister.Text = _order.RegisterName
            txtUpdater.Text = _order.UpdaterName
            ShowDriver()
        Finally
            ' Runs even if loading throws; the exception then propagates past Calculate, so totals
            ' are only recomputed after a complete load.
            _isInitializing = False
        End Try
        ' Subtotal, tax, advance and total are always recomputed from the loaded boxes, because
        ' SetPrices does not read the stored subtotal, tax and total rows.
        Calculate()
    End Sub

    ''' <summary>伝票料金の表から料金欄を埋めます。</summary>
    Private Sub SetPrices(ByVal table As DataTable)
        ' Keys rows by price type; two rows with the same ryoukin_kubun_id make ToDictionary
        ' throw.
        Dim prices = table.AsEnumerable().ToDictionary(Function(row) CType(Convert.ToInt32(row("ryoukin_kubun_id")), PriceTypes),
                                                        Function(row) row)
        ' A missing type or DBNull price reads as 0. Math.Abs undoes the sign PriceRows gives the
        ' discount, so a stored -1500 shows as 1500 in numDiscount.
        Dim price = Function(type As PriceTypes) If(prices.ContainsKey(type) AndAlso Not IsDBNull(prices(type)("price")), Math.Abs(CDec(prices(type)("price"))), 0D)
        ' Quantities are read as stored, without Math.Abs, and default to 0 the same way.
        Dim unit = Function(type As PriceTypes) If(prices.ContainsKey(type) AndAlso Not IsDBNull(prices(type)("unit_size")), CDec(prices(type)("unit_size")), 0D)
        numSingly.Value = price(PriceTypes.RegularOnce)
        numMonthly.Value = price(PriceTypes.RegularMonthly)
        numExeed.Value = unit(PriceTypes.CharterExtraDistance)
        numPriceExeed.Value = price(PriceTypes.CharterExtraDistance)
        numOvertime.Value = unit(PriceTypes.CharterExtraTime)
        numPriceOvertime.Value = price(PriceTypes.CharterExtraTime)
        numPriceOption.Value = price(PriceTypes.Supplement)
        numDiscount.Value = price(PriceTypes.CustomerDiscount)
        numPriceSend.Value = price(PriceTypes.DispatchA)
        numPriceLocal.Value = price(PriceTypes.LocalDeliveryA)
        numPriceTollway.Value = price(PriceTypes.HighwayA)
        numPriceTransport.Value = price(PriceTypes.AccommodationA)
        numPriceAdvanceOption.Value = price(PriceTypes.SupplementA)
        numPriceAdvanceOther.Value = price(PriceTypes.OtherA)
        ' Copies the loaded supplement totals into _charge so it matches the boxes;
        ' btnOption_Click later reads these two values back.
        _charge.PriceSalesOption = numPriceOption.Value
        _charge.PriceAdvanceOption = numPriceAdvanceOption.Value
    End Sub

    ''' <summary>伝票の 1 人目の配送者とその支払を表示します。</summary>
    Private Sub ShowDriver()
        ' DataSource is cleared first because Items cannot be modified while the combo box is
        ' data-bound.
        cboRider.DataSource = Nothing
        cboRider.Items.Clear()
        ' With no driver, or a DriverId of 0, the list stays empty and the driver amount boxes are
        ' not touched.
        If _driver Is Nothing OrElse _driver.DriverId = 0 Then
            Return
        End If
        cboRider.Items.Add(If(_driver.DeliverName, ""))
        cboRider.SelectedIndex = 0
        numDriverTotal.Value = _driver.Total
        numAgreed.Value = _driver.Agreed
        numExtra1.Value = _driver.Extra1
        numExtra2.Value = _driver.Extra2
        numExtra3.Value = _driver.Extra3
        numExtra4.Value = _driver.Extra4
        numDriverAdvance.Value = _driver.Advance
    End Sub

#End Region

#Region " 計算 "

    ''' <summary>売上小計 (一便・超過・付加 − 値引)、消費税、立替小計、伝票合計を計算します。</summary>
    Private Sub Calculate()
        ' Returns during loading, and returns if re-entered while an earlier call is still writing
        ' the result boxes.
        If _isInitializing OrElse _lockEvent Then
            Return
        End If
        _lockEvent = True
        Try
            ' Example: one-trip 30000 + extra distance 2000 + extra time 1000 + supplement 500 -
            ' discount 1500 = 32000. The discount box holds a positive amount and is subtracted
            ' here.
            Dim subtotal = Amount(numSingly) + Amount(numPriceExeed) + Amount(numPriceOvertime) + Amount(numPriceOption) - Amount(numDiscount)
            ' Tax is charged on the sales subtotal only; the advance amounts below are added
            ' untaxed.
            Dim tax = Belmeren.dss.Forms2.Tax.Calculate(subtotal, _taxRate)
            Dim advance = Amount(numPriceSend) + Amount(numPriceLocal) + Amount(numPriceTollway) + Amount(numPriceTransport) +
                          Amount(numPriceAdvanceOption) + Amount(numPriceAdvanceOther)
            numSubtotal.Value = subtotal
            numTax.Value = tax
            numAdvance.Value = advance
            ' Continuing the example, advances of 3000 give a total of 35000 plus the tax on
            ' 32000.
            numTotal.Value = subtotal + tax + advance
        Finally
            _lockEvent = False
        End Try
    End Sub

    ''' <summary>料金パターンの超過料金の単価で、数量から料金を出します。</summary>
    Private Sub SetExtraPrice(ByVal type As PriceTypes, ByVal quantity As Tools.Controls2.ExGcNumber, ByVal price As Tools.Controls2.ExGcNumber)
        ' _rate is Nothing until an order is loaded, and then the price box keeps whatever was
        ' typed.
        If _isInitializing OrElse _rate Is Nothing Then
            Return
        End If
        ' Replaces any hand-entered price each time the quantity changes; the price box's own
        ' ValueChanged then reaches Price_ValueChanged, which runs Calculate.
        price.Value = _rate.GetPrice(type, Amount(quantity))
    End Sub

    Private Shared Function Amount(ByVal box As Tools.Controls2.ExGcNumber) As Decimal
        ' An empty box counts as 0 in every sum and saved row.
        Return box.Value.GetValueOrDefault()
    End Function

#End Region

#Region " イベント "

    ''' <summary>超過距離 (km) から超過距離料金を出します。</summary>
    Private Sub numExeed_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numExeed.ValueChanged
        SetExtraPrice(PriceTypes.CharterExtraDistance, numExeed, numPriceExeed)
    End Sub

    ''' <summary>超過時間 (分) から超過時間料金を出します。</summary>
    Private Sub numOvertime_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numOvertime.ValueChanged
        SetExtraPrice(PriceTypes.CharterExtraTime, numOvertime, numPriceOvertime)
    End Sub

    ''' <summary>一便金額・超過料金・値引・立替が変わったら合計を計算し直します。</summary>
    Private Sub Price_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numSingly.ValueChanged, numPriceExeed.ValueChanged, numPriceOvertime.ValueChanged,
            numDiscount.ValueChanged, numPriceSend.ValueChanged, numPriceLocal.ValueChanged, numPriceTollway.ValueChanged, numPriceTransport.ValueChanged, numPriceAdvanceOther.ValueChanged
        Calculate()
    End Sub

    ''' <summary>配送種別 (料金パターン) を変えたら、その単価で超過料金を出し直し、請求先の支払情報を読み直します。</summary>
    Private Sub cboPattern_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPattern.SelectedIndexChanged
        ' TryCast yields Nothing when nothing is selected or the item is not a PatternInfo.
        Dim pattern = TryCast(cboPattern.SelectedItem, PatternInfo)
        If _isInitializing OrElse pattern Is Nothing Then
            Return
        End If
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The new rate is built before the two recomputations so both extra prices use the new
            ' pattern's unit prices, replacing any hand-entered amounts.
            _rate = New RateManager(pattern.Id, db)
        End Using
        SetExtraPrice(PriceTypes.CharterExtraDistance, numExeed, numPriceExeed)
        SetExtraPrice(PriceTypes.CharterExtraTime, numOvertime, numPriceOvertime)
        ' With no billing customer chosen there is no account to reload payment data for.
        If cstAccount.CustomerId <> 0 Then
            payment.SetAccont(cstAccount.CustomerId, pattern.Id)
        End If
    End Sub

    ''' <summary>付加料金の画面で付加料金を編集し、その売上・立替の合計を料金欄に入れます。</summary>
    Private Sub btnOption_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOption.Click
        If _charge Is Nothing Then
            Return
        End If
        Using form As New OptionChargeForm(_charge)
            form.OperatorInfo = OperatorInfo
            ' A fixed order opens the supplement editor in reference mode.
            form.SetEditState(If(_order.Status = SlipStatus.Fixed, EditState.Reference, EditState.Edit))
            form.ShowDialog(Me)
        End Using
        ' The dialog's result is not checked; whatever totals the form left in _charge are copied
        ' back.
        numPriceOption.Value = _charge.PriceSalesOption
        numPriceAdvanceOption.Value = _charge.PriceAdvanceOption
        ' Called explicitly because the two option boxes raise no handled ValueChanged.
        Calculate()
    End Sub

    ''' <summary>
    ''' Each function key runs its button's Eventer, so a key press and a click take the same path.
    ''' </summary>
    Protected Overrides Sub KeyF04()
        btn04.Execute()
    End Sub

    Protected Overrides Sub KeyF10()
        btn10.Execute()
    End Sub

    Protected Overrides Sub KeyF11()
        btn11.Execute()
    End Sub

    Protected Overrides Sub KeyF12()
        btn12.Execute()
    End Sub

#End Region

#Region " 操作 (ファンクションキー) "

    ''' <summary>入力を捨てて、保存されている伝票の内容に戻します。</summary>
    Public Overrides Sub Clear()
        ' Button2 (No) is the default, so pressing Enter does not discard the input.
        If MessageBox.Show(Me, "入力した内容を取り消して、保存されている内容に戻します。よろしいですか?", "元に戻す", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            LoadOrder()
        End If
    End Sub

    ''' <summary>
    ''' 伝票の配送種別・備考と料金を保存します。isFix が True なら伝票を確定状態にします。
    ''' 確定済みの伝票と、請求先のない伝票は保存しません。
    ''' </summary>
    Public Overrides Sub UpdateData(Optional ByVal isFix As Boolean = True)
        ' No order loaded; nothing to save.
        If _order.OrderId = 0 Then
            Return
        End If
        ' Checks the status read at the last load, not a fresh read from the database.
        If _order.Status = SlipStatus.Fixed Then
            MessageBox.Show(Me, "確定済みの伝票は変更できません。", Caption.WarnNomal)
            Return
        End If
        Dim pattern = TryCast(cboPattern.SelectedItem, PatternInfo)
        If pattern Is Nothing Then
            MessageBox.Show(Me, String.Format(MessageText.WarnNotSelected, grpPattern.Text), Caption.WarnSelect)
            Return
        End If
        If cstAccount.CustomerId = 0 Then
            MessageBox.Show(Me, String.Format(MessageText.WarnNotSelected, "請求先"), Caption.WarnSelect)
            Return
        End If
        Dim action = If(isFix, "確定", "更新")
        If MessageBox.Show(Me, String.Format(MessageText.IsSureDo, "伝票", action), Caption.ConfirmUpdate, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Return
        End If
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The order update, price deletions, price inserts and supplement options commit
            ' together or not at all.
            db.BeginTransaction()
            Try
                db.ExecuteNonQuery(UpdateOrderCommand(pattern.Id, isFix))
                ' Deletes only the types in EditedPriceTypes, so price rows of other types
                ' survive. The IDs are integers built from the enum, not from user input.
                db.ExecuteNonQuery(Command("delete from d_denpyou_ryoukin where denpyou_id = @denpyou_id and ryoukin_kubun_id in (" &
                                           String.Join(",", EditedPriceTypes.Select(Function(t) CInt(t).ToString())) & ")"))
                ' One row per type is inserted even when the amount is 0, so all sixteen edited
                ' types exist after a save.
                For Each row In PriceRows()
                    Dim insert = Command("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@denpyou_id, @ryoukin_kubun_id, @unit_size, @price)")
                    insert.Parameters.AddWithValue("@ryoukin_kubun_id", CInt(row.Item1))
                    insert.Parameters.AddWithValue("@unit_size", row.Item2)
                    insert.Parameters.AddWithValue("@price", row.Item3)
                    db.ExecuteNonQuery(insert)
                Next
                PriceOptions.Update(_charge.PriceOptions, db, _order.OrderId)
                db.Commit()
            Catch ex As Exception
                ' After a rollback the method returns without reloading, so the user's input stays
                ' on screen.
                db.Rollback()
                MessageBox.Show(Me, String.Format(MessageText.ErrorDatabaseUpdate, ex.Message), Caption.ErrorDatabase, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
        End Using
        MessageBox.Show(Me, String.Format(MessageText.Updated, "伝票"), Caption.InfoUpdate)
        ' Reloads so status, updater and dates show the saved values; after a fix, the Fixed
        ' status blocks later saves.
        LoadOrder()
    End Sub

    ''' <summary>伝票の配送種別・備考・更新者 (確定なら状態も) を書き換えるコマンド</summary>
    Private Function UpdateOrderCommand(ByVal patternId As Integer, ByVal isFix As Boolean) As MySqlCommand
        ' The status column is written only for a fix; the update date comes from the database's
        ' now().
        Dim update = Command("update d_denpyou set pattern_id = @pattern_id, denpyou_bikou = @denpyou_bikou, seikyuu_bikou = @seikyuu_bikou, " &
                              If(isFix, "denpyou_status = @denpyou_status, ", "") &
                              "update_date = now(), update_operator_id = @operator_id where id = @denpyou_id")
        update.Parameters.AddWithValue("@pattern_id", patternId)
        update.Parameters.AddWithValue("@denpyou_bikou", txtNoteOrder.Text)
        update.Parameters.AddWithValue("@seikyuu_bikou", txtNoteAccount.Text)
        update.Parameters.AddWithValue("@denpyou_status", CInt(SlipStatus.Fixed))
        update.Parameters.AddWithValue("@operator_id", OperatorInfo.OperatorId)
        Return update
    End Function

    ''' <summary>保存する伝票料金の行 (区分、数量、金額)。値引は負の額で持ちます。</summary>
    Private Function PriceRows() As IEnumerable(Of Tuple(Of PriceTypes, Decimal, Decimal))
        ' One-trip quantity is stored as 1; extra distance and time store their quantities; the
        ' discount is stored negated (1500 becomes -1500), which SetPrices reverses. Subtotal,
        ' tax, advance and total come from the boxes as last calculated.
        Return {
            Tuple.Create(PriceTypes.RegularOnce, 1D, Amount(numSingly)),
            Tuple.Create(PriceTypes.RegularMonthly, 0D, Amount(numMonthly)),
            Tuple.Create(PriceTypes.CharterExtraDistance, Amount(numExeed), Amount(numPriceExeed)),
            Tuple.Create(PriceTypes.CharterExtraTime, Amount(numOvertime), Amount(numPriceOvertime)),
            Tuple.Create(PriceTypes.Supplement, 0D, Amount(numPriceOption)),
            Tuple.Create(PriceTypes.CustomerDiscount, 0D, -Amount(numDiscount)),
            Tuple.Create(PriceTypes.SalesSubtotalTF, 0D, Amount(numSubtotal)),
            Tuple.Create(PriceTypes.SalesTax, 0D, Amount(numTax)),
            Tuple.Create(PriceTypes.DispatchA, 0D, Amount(numPriceSend)),
            Tuple.Create(PriceTypes.LocalDeliveryA, 0D, Amount(numPriceLocal)),
            Tuple.Create(PriceTypes.HighwayA, 0D, Amount(numPriceTollway)),
            Tuple.Create(PriceTypes.AccommodationA, 0D, Amount(numPriceTransport)),
            Tuple.Create(PriceTypes.SupplementA, 0D, Amount(numPriceAdvanceOption)),
            Tuple.Create(PriceTypes.OtherA, 0D, Amount(numPriceAdvanceOther)),
            Tuple.Create(PriceTypes.AdvanceSubtotalTF, 0D, Amount(numAdvance)),
            Tuple.Create(PriceTypes.Total, 0D, Amount(numTotal))}
    End Function

    ''' <summary>表示中の伝票 ID を引数にしたコマンド</summary>
    Private Function Command(ByVal sql As String) As MySqlCommand
        Dim cmd As New MySqlCommand(sql)
        ' Every command built here carries @denpyou_id for the displayed order, which the update,
        ' delete and insert statements all use.
        cmd.Parameters.AddWithValue("@denpyou_id", _order.OrderId)
        Return cmd
    End Function

#End Region

End Class
