' Fills the bill detail form from the shared _statement object and the row selected in
' _parentGrid, and checks whether the bill may be printed. SetStatement copies the selected row
' into _statement: the full stored bill in history mode, or only the account id and code
' otherwise. SetData then loads the detail rows, runs the concurrency check and calls
' SetDataSource. SetDataSource binds both grids to one table, then fills the header and footer.
' Captions and visibility come from SystemInfo settings, and _isHistory switches buttons and
' read-only fields. ValidatePrint runs the order, period and issue-date checks before printing.
Imports System.ComponentModel
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.MultiRow
Imports Belmeren.dss.Forms2
Imports Belmeren.Database
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Presentation.Windows
Imports Belmeren.Tools.Utilities


Partial Public NotInheritable Class BillDetailForm : Inherits BaseBillingForm : Implements INotifyPropertyChanged

    ''' <summary>
    ''' Reads the account code from _statement, so that code must already be set, as SetStatement
    ''' does from the parent row. The wait cursor and both layout suspensions are undone in Finally,
    ''' even when loading throws.
    ''' </summary>
    Private Sub SetData()

        ' Keeps the caller's cursor so Finally restores that exact cursor rather than a default
        ' one.
        Dim crs As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        Try

            ' Both grids are suspended while their data source changes, so they do not lay out
            ' once per bound row; each Suspend has its matching Resume in Finally.
            Me.multiRowDefault.SuspendLayout()
            Me.multiRowFull.SuspendLayout()

            '' 明細データを取得
            ' 請求書送信先名
            _billCustomer.AccountCode = _statement.AccountCode
            ' The address is read only after AccountCode is assigned, so it belongs to this
            ' statement's account.
            Me.ctxtAccountAddr.Text = _billCustomer.AccountAddress

            ' 明細データ
            _statement.SetOrderData(Nothing, False)

            ' 発行日が未登録の場合は表示されない仕様に該当するため
            ' 初期値をセット
            If _isHistory Then
                ' History mode shows the stored issue date with its time part dropped.
                Me.dateSubmit.Value = _statement.SubmitDate.Date
            Else
                ' A bill not yet issued starts with a best-discount amount and rate of zero.
                Me.numBestDiscountPrice.Value = 0D
                Me.numBestDiscountRate.Value = 0D
            End If

            '' 排他制御バリデートに成功したら画面反映を行う
            If _statement.ValidateUpdate() Then
                ' Binds and fills the screen only when ValidateUpdate passes. On failure the
                ' message says the billed charges changed, possibly by another user, and tells the
                ' user to search again.
                Me.SetDataSource()
            Else
                MessageBox.Show(Me, "請求料金が変更されました。他のユーザーにより伝票が更新された可能性があります。" & vbCrLf & "請求書の検索からやり直してください。", _
                                "請求書の確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The form closes without binding, so no stale totals are shown; the Finally block
                ' still runs after this.
                Me.Close()
            End If

        Catch ex As Exception
            ' Any exception from loading or binding is shown with its message, and the form stays
            ' open.
            MessageBox.Show(Me, "請求明細データの読み込みに失敗しました。" & vbCrLf & ex.Message, _
                            "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.multiRowDefault.ResumeLayout()
            Me.multiRowFull.ResumeLayout()
            Me.Cursor = crs
        End Try

    End Sub

    ''' <summary>
    ''' Applies the row filter before binding. Binding a DataTable goes through its DefaultView, so
    ''' the filter limits what both grids show.
    ''' </summary>
    Private Sub SetDataSource()

        '非表示対象の明細行を表示対象外とする
        If chkIsHiddenPayment.Checked Then
            ' With the checkbox ticked, rows whose denpyou_shubetsu_id is 210 drop out of the
            ' view. The empty filter in the other branch brings every row back.
            _statement.DetailTable.DefaultView.RowFilter = "denpyou_shubetsu_id <> 210"
        Else
            _statement.DetailTable.DefaultView.RowFilter = ""
        End If

        ' すべての請求書データをまとめて表示
        Me.multiRowDefault.DataSource = _statement.DetailTable
        ' Both layouts share one table and one view, so the filter and any edits appear in both
        ' grids.
        Me.multiRowFull.DataSource = _statement.DetailTable

        ' Row heights are computed from cell values row by row, so resizing is skipped when the
        ' default grid has no rows.
        If multiRowDefault.RowCount > 0 Then
            Me.SetRowsVerticalResize()
        End If

        ' ヘッダー
        Me.SetHeaderValues()

        ' フッター
        Me.SetFooterValues()

    End Sub

    ''' <summary>
    ''' 値をフッターにセット
    ''' </summary>
    Private Sub SetFooterValues()

        ' Writes the same price-type and price summary strings into the first footer of each grid.
        ' The footer section is reset and then resized using StatementSum.RowCount and
        ' MinRowCount, so its height follows the current summary.
        Me.multiRowDefault.ColumnFooters(0).Cells("txtFPriceKbn").Value = _statement.StatementSum.SumPriceTypeString
        Me.multiRowDefault.ColumnFooters(0).Cells("txtFPrice").Value = _statement.StatementSum.SumPricesString
        ' Fix #12331
        Me.multiRowDefault.FooterVerticalResizeReset("columnFooterSection1")
        Me.multiRowDefault.CellsVerticalResizeMultiple(multiRowDefault.ColumnFooters("columnFooterSection1")("txtFPriceKbn"), _statement.StatementSum.RowCount, _statement.StatementSum.MinRowCount)

        ' Kept identical to the default grid's footer so both layouts show the same totals.
        Me.multiRowFull.ColumnFooters(0).Cells("txtFPriceKbn").Value = _statement.StatementSum.SumPriceTypeString
        Me.multiRowFull.ColumnFooters(0).Cells("txtFPrice").Value = _statement.StatementSum.SumPricesString
        ' Fix #12331
        Me.multiRowFull.FooterVerticalResizeReset("columnFooterSection1")
        Me.multiRowFull.CellsVerticalResizeMultiple(multiRowFull.ColumnFooters("columnFooterSection1")("txtFPriceKbn"), _statement.StatementSum.RowCount, _statement.StatementSum.MinRowCount)


        '  新消費税対応
        If SystemInfo.TaxType = TaxType.Inside AndAlso _statement.Sales <> 0D Then
            '外税合計を表示する場合は合計額に対し、そうでない場合は便数制請求を含めない売上額に対し消費税を売上
            Dim Total As Decimal
            ' Only runs for the inclusive tax type with nonzero sales. For example, Sales of zero
            ' takes the Else branch and blanks both tax cells.
            If SystemInfo.IsTaxInclusiveTotal Then
                Total = _statement.StatementSum.PriceTotal
            Else
                Total = _statement.Sales
            End If

            ' Tax.Create takes the statement's end date, so the rate comes from the end of the
            ' period. Format {0:0} prints the rate with no decimals, and {1:C} prints the
            ' inclusive amount in the current culture's currency format.
            Dim taxInfo As Tax = Tax.Create(_statement.EndDate, Total)
            Dim txt As String = String.Format("内消費税{0:0}％ ({1:C})", taxInfo.Rate, taxInfo.Inclusive)
            If SystemInfo.IsTaxInclusiveTotal Then
                ' For tax-inclusive totals, StatementSum builds the final footer text from txt,
                ' and that text replaces it.
                txt = _statement.StatementSum.SetFooterTaxInclusivTotal(txt)
            End If

            Me.multiRowDefault.ColumnFooters(0).Cells("txtInTax").Value = txt

            Me.multiRowFull.ColumnFooters(0).Cells("txtInTax").Value = txt

        Else
            ' Clearing both cells keeps any earlier tax text from staying in the footer.
            Me.multiRowDefault.ColumnFooters(0).Cells("txtInTax").Value = ""
            Me.multiRowFull.ColumnFooters(0).Cells("txtInTax").Value = ""
        End If

    End Sub

    Protected Overrides Sub SetHandler()
        MyBase.SetHandler()

        ' The Close button shares the KeyF12 handler, so both go through one code path.
        AddHandler btnClose.Click, AddressOf KeyF12

    End Sub

    ''' <summary>
    ''' The title uses the end date in the current culture's long date format. A bill number exists
    ''' only for an issued bill; otherwise the header says it is numbered at issue.
    ''' </summary>
    Private Sub SetHeaderInfomation()
        '請求書タイトル
        clblCutoffDate.Text = Convert.ToDateTime(_statement.EndDate).ToLongDateString() & "　締切分"
        '顧客コード
        clblCustomerCode.Text = CustomerCodeIs & _statement.AccountCode
        '請求書番号
        If _isHistory Then
            clblBillSequence.Text = "No. " & _statement.BillCode
        Else
            clblBillSequence.Text = "No. (発行時に採番)"
        End If
    End Sub


    Private Sub SetHeaderValues()

        numPresentCharge.Value = _statement.PresentCharge
        '前回請求は表示の有無選択可能
        '消費税の注記文を追加（仮）
        If SystemInfo.IsVisiblePreviousCharge Then
            ' The previous-charge box shows PreviousBalance when enabled. Otherwise, with header
            ' tax display on, it shows the statement tax. With neither setting on, the box is not
            ' updated here.
            numPreviousCharge.Value = _statement.PreviousBalance
        ElseIf SystemInfo.IsShowTaxOfBillHeader Then
            ' 2012-07-06 消費税の先入金の表示処理修正
            '   消費税の表示文
            numPreviousCharge.Value = _statement.Tax
            ' SetHeaderCaptionAndVisiblity hides this box and label when IsVisiblePreviousCharge
            ' is False. They are forced visible here and relabelled with the rate for the end date
            ' and sales; running that method afterwards would hide them again.
            numPreviousCharge.Visible = True
            lblPreviousCharge.Text = String.Format("内消費税({0:0}%)", Tax.Create(_statement.EndDate, _statement.Sales).Rate)
            lblPreviousCharge.Visible = True
        End If
        numPreviousReceipt.Value = _statement.PreviousReceipt
        numPreviousAdjustment.Value = _statement.PreviousAdjustment
        numCarryOver.Value = _statement.CarryOver
        numPresentBalance.Value = _statement.PresentBalance
    End Sub

    Private Sub SetHeaderCaptionAndVisiblity()
        ' Without a SystemInfo instance the captions keep their designer values. Each amount row
        ' below has a label, a yen label and a box driven by one flag. Hidden rows also get empty
        ' texts, not just hidden controls.
        If Not SystemInfo.HasInstance Then Return

        lblPresentCharge.Text = SystemInfo.PresentChargeName
        lblPreviousCharge.Text = If(SystemInfo.IsVisiblePreviousCharge, SystemInfo.PreviousChargeName, "")
        ' 20120918 #3982 ## ラベル変更
        clbPriceLayout2.Text = If(SystemInfo.IsVisiblePreviousCharge, "円", "")
        numPreviousCharge.Visible = SystemInfo.IsVisiblePreviousCharge

        lblPreviousReceipt.Text = If(SystemInfo.IsVisiblePreviousReceipt, SystemInfo.PreviousReceiptName, "")
        ' 20120918 #3982 ## ラベル変更
        clbPriceLayout3.Text = If(SystemInfo.IsVisiblePreviousReceipt, "円", "")
        numPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt

        lblPreviousAdjustment.Text = If(SystemInfo.IsVisiblePreviousAdjustment, SystemInfo.PreviousAdjustmentName, "")
        ' 20120918 #3982 ## ラベル変更
        clbPriceLayout4.Text = If(SystemInfo.IsVisiblePreviousAdjustment, "円", "")
        numPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment

        lblCarryOver.Text = If(SystemInfo.IsVisibleCarryOver, SystemInfo.CarryOverName, "")
        ' 20120918 #3982 ## ラベル変更
        clbPriceLayout5.Text = If(SystemInfo.IsVisibleCarryOver, "円", "")
        numCarryOver.Visible = SystemInfo.IsVisibleCarryOver

        lblPresentBalance.Text = If(SystemInfo.IsVisiblePresentBalance, SystemInfo.PresentBalanceName, "")
        ' 20120918 #3982 ## ラベル変更
        clbPriceLayout6.Text = If(SystemInfo.IsVisiblePresentBalance, "円", "")
        numPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance
    End Sub

    Private Sub SetHistoryMode()
        ' Stored bills cannot have their discount edited, and only they offer the reissue
        ' checkbox.
        numBestDiscountPrice.ReadOnly = _isHistory
        numBestDiscountRate.ReadOnly = _isHistory

        Me.chkReSubmit.Visible = _isHistory

        If _isHistory Then

            Me.btnPrint.Text = "印刷(再発行)"
            Me.btnRegist.Visible = False

            ' With Register hidden, it is parked in column 0 and the other buttons are moved so
            ' Print ends up in column 11.
            Me.tableFooter.SetColumn(btnRegist, 0)
            Me.tableFooter.SetColumn(btnPrint, 11)

            Me.tableFooter.SetColumn(btnCsv, 9)
            Me.tableFooter.SetColumn(btnNext, 7)
            Me.tableFooter.SetColumn(btnPage, 5)
            Me.tableFooter.SetColumn(btnPrevious, 3)

            ' This tooltip says that changing the issue date on reissue affects only the printout.
            ' To change the stored date, the history must be deleted and the bill issued again.
            Me.ToolTip1.SetToolTip(dateSubmit, "請求発行日を設定します。" & vbCrLf & "再発行時に発行日を変更した場合、印刷には反映されますが、データは変更しません。" & vbCrLf & _
                                          "発行済み請求書の発行日データを変更したい場合は、いったん履歴を削除し再度発行し直してください。")
        Else
            Me.btnPrint.Text = "印刷(仮締)"
            Me.btnRegist.Text = "印刷(発行)"

            Me.ToolTip1.SetToolTip(dateSubmit, "請求発行日を設定します。")
        End If
    End Sub

    Private Sub SetPageButtonCaption()

        ' Both flags are negations of the grid queries, so IsFirst is True when the selection is
        ' not on the first row, and IsLast likewise.
        IsFirst = Not _parentGrid.IsFirstRowSelected()
        IsLast = Not _parentGrid.IsLastRowSelected()

        ' Index is zero-based, so the third of ten rows reads "3 / 10".
        Me.PageCaption = _
            String.Format("{0} / {1}", _
                            _parentGrid.CurrentRow.Index + 1, _
                            _parentGrid.Rows.Count)

    End Sub

    Private Sub SetRowsVerticalResize()

        For Each detailRow As Row In multiRowDefault.Rows
            ' Default-grid rows whose code starts with "H" are sized by the count of line feeds in
            ' the receipt text, so "a", LF, "b", LF, "c" gives 2. Other rows use ryoukin_count,
            ' and MinRowCount is passed along in both cases.
            If detailRow("txtDenpyouCode").Value.ToString().StartsWith("H") Then
                multiRowDefault.CellsVerticalResizeMultiple(detailRow, detailRow("txtReceipt").Value.ToString.Count(Function(c) c = vbLf), _statement.StatementSum.MinRowCount)
            Else
                multiRowDefault.CellsVerticalResizeMultiple(detailRow, Convert.ToInt32(detailRow("ryoukin_count").Value), _statement.StatementSum.MinRowCount)
            End If
        Next

        For Each detailRow As Row In multiRowFull.Rows
            Dim paramRowCount As Integer
            ' The full grid uses the larger of ryoukin_count and twice kokyaku_count: 3 and 2 give
            ' Max(3, 4) = 4.
            paramRowCount = Math.Max(Convert.ToInt32(detailRow("ryoukin_count").Value), _
                                     Convert.ToInt32(detailRow("kokyaku_count").Value) * 2)
            multiRowFull.CellsVerticalResizeMultiple(detailRow, paramRowCount, _statement.StatementSum.MinRowCount)
        Next

    End Sub

    Private Sub SetStatement()

        Dim selectedRow As GrapeCity.Win.MultiRow.Row = _parentGrid.CurrentRow

        ' History mode rebuilds the whole statement from the stored row; otherwise only the
        ' account id and code are set, for SetData to load.
        If _isHistory Then

            Dim totalReceipt As Decimal
            Dim totalAdjustment As Decimal = 0D

            ' 入金・相殺のから算産
            If SystemInfo.UseReceiptAdjustment Then
                ' With UseReceiptAdjustment, cash plus transfer count as receipts and adjustment
                ' plus other as adjustments. For example, 1000, 500, 200 and 100 give 1500 and
                ' 300; the Else branch gives 1800 and leaves adjustments at 0.
                totalReceipt = CDec(selectedRow("receipt_cash").Value) + CDec(selectedRow("receipt_transfer").Value)
                totalAdjustment = CDec(selectedRow("receipt_adjustment").Value) + CDec(selectedRow("receipt_other").Value)
            Else
                totalReceipt = CDec(selectedRow("receipt_cash").Value) + _
                                CDec(selectedRow("receipt_transfer").Value) + _
                                CDec(selectedRow("receipt_adjustment").Value) + _
                                CDec(selectedRow("receipt_other").Value)
            End If

            _statement.SetHistoryData(Convert.ToInt32(selectedRow("seikyuu_id").Value), _
                                        selectedRow("seikyuu_code").Value.ToString(), _
                                        selectedRow("account_code").Value.ToString(), _
                                        Convert.ToDateTime(selectedRow("submit_date").Value), _
                                        Convert.ToDateTime(selectedRow("begin_date").Value), _
                                        Convert.ToDateTime(selectedRow("end_date").Value), _
                                        Convert.ToDateTime(selectedRow("pay_plan_date").Value), _
                                        CDec(selectedRow("previous_balance").Value), _
                                        totalReceipt, _
                                        totalAdjustment, _
                                        CDec(selectedRow("carry_over").Value), _
                                        CDec(selectedRow("present_charge").Value), _
                                        CDec(selectedRow("present_balance").Value), _
                                                                              CDec(selectedRow("price_bestdiscount").Value) * (-1D), _
                                                                              CDec(selectedRow("discount_rate").Value))


            ' #2188
            _statement.Tax = CDec(selectedRow("price_salestax").Value)

            ' Tax is taken from the row's stored price_salestax, and SetHeaderValues shows it when
            ' header tax display is on.
            numBestDiscountPrice.Value = _statement.BestDiscount * (-1D)
            numBestDiscountRate.Value = _statement.DiscountRate

        Else
            ' Only the account is set here; dates and amounts for a new bill come later from the
            ' statement itself.
            _statement.AccountId = Convert.ToInt32(selectedRow("kokyaku_id").Value)
            _statement.AccountCode = selectedRow("kokyaku_code").Value.ToString

        End If
    End Sub

    Private Sub SetToolTip()
        ' Tooltips stay up for 12 seconds, appear with no delay and are drawn as balloons.
        ToolTip1.AutoPopDelay = 12000
        ToolTip1.InitialDelay = 0
        ToolTip1.IsBalloon = True


        Dim msgNumPreviousReceipt As String = _
                                "「前回締日翌日」から「今回締日」までの入金合計を表示します。"

        ' Each message is attached to the label, its yen label and the box, so hovering over any
        ' of the three shows it.
        ToolTip1.SetToolTip(lblPreviousReceipt, msgNumPreviousReceipt)
        ToolTip1.SetToolTip(clbPriceLayout3, msgNumPreviousReceipt)
        ToolTip1.SetToolTip(numPreviousReceipt, msgNumPreviousReceipt)

        Dim msgNumPreviousAdjustment As String = _
                        String.Format("「入金画面」の「値引・その他」で登録した金額を表示します。", SystemInfo.PreviousAdjustmentName)

        ToolTip1.SetToolTip(lblPreviousAdjustment, msgNumPreviousAdjustment)
        ToolTip1.SetToolTip(clbPriceLayout4, msgNumPreviousAdjustment)
        ToolTip1.SetToolTip(numPreviousAdjustment, msgNumPreviousAdjustment)

        ' The carry-over and balance texts build in the configured names, so they match the
        ' captions set from SystemInfo.
        Dim msgNumCarryOver As String = _
                               String.Format("「{0}」から「{1}」と「{2}」の合計を引いた金額を表示します。", _
                                             SystemInfo.PreviousChargeName, _
                                             SystemInfo.PreviousReceiptName, _
                                             SystemInfo.PreviousAdjustmentName _
                                         )
        Me.ToolTip1.SetToolTip(Me.lblCarryOver, msgNumCarryOver)
        Me.ToolTip1.SetToolTip(Me.clbPriceLayout5, msgNumCarryOver)
        Me.ToolTip1.SetToolTip(Me.numCarryOver, msgNumCarryOver)

        Dim msgNumPresentBalance As String = _
                              String.Format("「{0}」と「{1}」の合計を表示します。", _
                                            SystemInfo.PresentChargeName, _
                                            SystemInfo.CarryOverName _
                                        )
        Me.ToolTip1.SetToolTip(lblPresentBalance, msgNumPresentBalance)
        Me.ToolTip1.SetToolTip(clbPriceLayout6, msgNumPresentBalance)
        ToolTip1.SetToolTip(numPresentBalance, msgNumPresentBalance)
    End Sub

    ''' <summary>
    ''' 請求開始期間のバリデート
    ''' </summary>
    ''' <param name="accountCode"></param>
    ''' <param name="beginDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidatePeriod(ByVal accountCode As String, _
                                    ByVal beginDate As Date) As Boolean
        ' ret is never changed, so any path that reaches the warning message returns False.
        Dim ret As Boolean = False

        Dim commandText As New Text.StringBuilder()
        Database.DbModule.SetMethodAndDatabaseName(commandText, System.Reflection.MethodBase.GetCurrentMethod())

        ' Finds the latest non-deleted bill for the account that ends on or after beginDate, and
        ' returns the day after its end. If that bill ends on the 20th, only the 21st is accepted
        ' as the begin date.
        commandText.AppendLine("select ")
        commandText.AppendLine("	date_add( DS.end_date, INTERVAL 1 DAY ) as begin_date ")
        commandText.AppendLine("from ")
        commandText.AppendLine("	d_seikyuu DS ")
        commandText.AppendLine("where ")
        commandText.AppendLine("	DS.account_code = @account_code ")
        commandText.AppendLine("	and DS.end_date >= @begin_date ")
        commandText.AppendLine("	and DS.sakujo_flg = 0 ")
        commandText.AppendLine("order by DS.end_date DESC LIMIT 1; ")

        Dim item As Object = Nothing
        ' The account code and begin date go in as command parameters, not into the SQL text.
        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(commandText.ToString)
            cmd.Parameters.AddWithValue("account_code", accountCode)
            cmd.Parameters.AddWithValue("begin_date", beginDate)
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                item = db.ExecuteScalar(cmd)
            End Using
        End Using

        Dim newBeginDate As Date

        ' No overlapping bill means the period passes. Otherwise it passes only when the time-free
        ' begin date equals the day after that bill's end date.
        If CommonModule.IsNull(item) Then
            Return True
        Else
            newBeginDate = Convert.ToDateTime(item).Date
            If newBeginDate = beginDate.Date Then
                Return True
            End If
        End If

        ' The message suggests the computed date as the begin date to use.
        MessageBox.Show(Me, _
                        String.Concat( _
                            String.Format("請求の開始期間が正しくありません。以下の期日に設定してください。{0}", vbCrLf), _
                            String.Format("請求開始日 = {0:yyyy/MM/dd}", newBeginDate)), _
                        Message.Caption.WarnSettingPeriod)

        Return ret
    End Function

    ''' <summary>
    ''' 印刷処理の可否を検証します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>請求書データの日付範囲などが整合していることを検証する</remarks>
    Protected Overrides Function ValidatePrint() As Boolean

        ' Checks stop at the first failure, in this order: fixed unrequested orders before the
        ' begin date, other unfixed orders up to the end of the end date, the billing period, then
        ' the issue date. orderList collects the offending orders, which are shown as message
        ' details.
        Dim orderList As New Text.StringBuilder
        Try
            '顧客、期間、状況の確認（未請求、未確定）
            If BillingCommon.IsExistsOrderNonRequested(NonRequestedOrderTypes.Fixed, _
                                         _statement.BeginDate.Date, CType(Nothing, Integer?), _
                                         _statement.AccountCode, orderList) Then
                MessageWindow.Show("請求期間より前に未請求伝票が存在しています｡ ", _
                    orderList.ToString(), _
                    "指定期間エラー", _
                    System.Windows.MessageBoxButton.OK, _
                    System.Windows.MessageBoxImage.Exclamation _
                )
                Return False

            ElseIf BillingCommon.IsExistsOrderNonRequested(NonRequestedOrderTypes.ExceptFixed, _
                                             _statement.EndDate.DateEnd, CType(Nothing, Integer?), _
                                             _statement.AccountCode, orderList) Then

                MessageWindow.Show("請求期間より前に未確定伝票が存在しています。", _
                    orderList.ToString(), _
                    "指定期間エラー", _
                    System.Windows.MessageBoxButton.OK, _
                    System.Windows.MessageBoxImage.Exclamation)
                Return False
            End If

            '請求期間の検証
            Dim beginDate As Date = _statement.BeginDate
            ' The period check uses BillingCommon.ValidatePeriod, and its message shows the
            ' statement's current begin date.
            If Not BillingCommon.ValidatePeriod(_statement.AccountCode, beginDate) Then
                MessageBox.Show(Me, _
                                String.Format("請求の開始期間が正しくありません。以下の期日に設定してください。{0}請求開始日 = {1:yyyy/MM/dd}", vbCrLf, beginDate), _
                                Message.Caption.WarnSettingPeriod)
                Return False
            End If

            ' 請求発行日チェック
            If dateSubmit.Value Is Nothing OrElse dateSubmit.Value.HasValue = False Then
                MessageBox.Show(Me, "請求発行日が設定されていません。日付を設定してください。", "請求書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dateSubmit.Focus()
                Return False
            End If
        Catch ex As Exception
            ' Any exception from these checks is reported and blocks printing.
            MessageBox.Show(Me, "未請求伝票データの読み込みに失敗しました。" & vbCrLf & ex.Message, _
                            "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True

    End Function

End Class
