' Lists per-customer bill candidates for a chosen billing period and cutoff day in a MultiRow
' grid, and issues bills for the rows whose checkRegist box is ticked. A search validates the
' conditions, builds a temporary table, reads the list through GetNotSubmittedData2 and recomputes
' each row's total and balance with the tax rate in force at the period end. PrintAll and
' RegistAll first copy the form's dates into the shared _submitter through GetPresentBillSubmit.
' They then run DoPrint or DoRegist on a background worker inside a modal ProgressWindow, which
' calls Print or Regist once per checked row. Those per-row methods rebuild _statement and add to
' _successCount or _unRegistCount, which the caller reads after the dialog closes to choose its
' result message. The submit date and the checked rows decide which buttons and menu items are
' enabled.
Imports System.ComponentModel
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Utilities
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.Editors
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities.Message

Public NotInheritable Class BillSearchForm

#Region " フィールド "

    ''' <summary>
    ''' Bills printed or registered in the current PrintAll or RegistAll run; reset to zero at the
    ''' start of each run and read only after the progress dialog has closed.
    ''' </summary>
    Private _successCount As Integer = 0
    ''' <summary>
    ''' Statement for the row being processed; Print and Regist replace it for every row, so after a
    ''' run it describes only the last row handled.
    ''' </summary>
    Private _statement As BillStatement
    ''' <summary>
    ''' Issue conditions (period, submit date, cutoff day, balance flags) shared with BillRegister
    ''' and the detail windows; SetPreviousBillSubmit loads them from the previous issue and
    ''' GetPresentBillSubmit overwrites them from the form.
    ''' </summary>
    Private ReadOnly _submitter As New BillSubmitter()
    ''' <summary>
    ''' True only for a user-started search (KeyF03), so SetData shows the "no data" warning only
    ''' then and stays silent on refreshes after issuing or closing the detail form.
    ''' </summary>
    Private _showSearched As Boolean
    ''' <summary>
    ''' Rows that Regist skipped because a pre-check failed; a non-zero value makes RegistAll list
    ''' the possible causes instead of its success message.
    ''' </summary>
    Private _unRegistCount As Integer = 0

#End Region

#Region " コンストラクタ "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region " コントロールイベント "

    ''' <summary>
    ''' Every edit of the From code is copied into To, so typing one code searches a single
    ''' customer; To can still be edited afterwards to widen the range.
    ''' </summary>
    Private Sub ctxtCustomerCodeFrom_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ctxtCustomerCodeFrom.TextChanged
        Me.ctxtCustomerCodeTo.Text = DirectCast(sender, ExGcTextBox).Text
    End Sub

    ''' <summary>
    ''' DoWork handler for the ProgressWindow's worker thread. Cancellation is checked before each
    ''' row, so a cancel stops before the next print and sets e.Cancel for the window to report.
    ''' </summary>
    Private Sub DoPrint(ByVal sender As Object, ByVal e As DoWorkEventArgs)

        Using bw As BackgroundWorker = DirectCast(sender, BackgroundWorker)

            ' GetChecedRows returns a deferred Where query, so Count and each rows(i) access read
            ' the checkboxes again.
            Dim rows = GetChecedRows()
            Dim i As Integer

            For i = 0 To rows.Count - 1

                If bw.CancellationPending Then

                    e.Cancel = True
                    Return

                End If

                ' The progress index i runs over the 0 to rowCount-1 range given to the window;
                ' the text shows i+1, so with 5 rows the third reads "5 件中 3 件目".
                bw.ReportProgress(i, String.Format("{0} 件中 {1} 件目の請求書を発行中...", rows.Count, i + 1))

                Print(rows(i))

            Next

        End Using

    End Sub

    ''' <summary>
    ''' Same loop as DoPrint, but each row goes through Regist, which may skip the row instead of
    ''' printing it.
    ''' </summary>
    Private Sub DoRegist(ByVal sender As Object, ByVal e As DoWorkEventArgs)

        Using bw As BackgroundWorker = DirectCast(sender, BackgroundWorker)

            Dim r = Me.GetChecedRows
            Dim i As Integer

            For i = 0 To r.Count - 1

                If bw.CancellationPending Then

                    e.Cancel = True
                    Return

                End If

                bw.ReportProgress(i, String.Format("{0} 件中 {1} 件目の請求書を発行中...", r.Count, i + 1))

                Regist(r(i))

            Next

        End Using

    End Sub

    ''' <summary>
    ''' Row-selection entry point with the same rules as KeyF11: a submit date is required and a row
    ''' must be selected before a window opens.
    ''' </summary>
    Protected Overrides Sub MultiRowSelected(ByVal sender As Object)

        If dtSubmitDate.Value Is Nothing Then

            MessageBox.Show(Me, "請求発行日が設定されていません。日付を設定してください。", "請求書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.dtSubmitDate.Focus()
            Return

        End If

        If Not Me.cMultiRow.IsRowSelected Then

            MessageBox.Show(Me, String.Format(MessageText.WarnUnableDoNothingData, "発行"), Caption.WarnSubmit)
            Return

        End If

        ' Must run before either window opens, because both windows receive _submitter and read
        ' its dates.
        Me.GetPresentBillSubmit()

        ' Corporate setups get WithBillSettingWindow for the current row; all others get
        ' BillDetailForm.
        If SystemInfo.IsWithCorporation Then

            Me.ShowWithBillWindow()

        Else

            Me.ShowDetailForm()

        End If

    End Sub

    ''' <summary>
    ''' While the submit date is empty, both bulk buttons and the detail button stay disabled.
    ''' </summary>
    Private Sub dtSubmitDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtSubmitDate.ValueChanged
        SetPrintAllEnabled()
        Me.cbtnDetail.Enabled = Me.dtSubmitDate.Value.HasValue
    End Sub

    ''' <summary>
    ''' The biller list, customer pickers and column captions are set only when SystemInfo has an
    ''' instance; the date formats and grid settings are applied in every case.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)

        Me.cbtnCustomerCodeFrom.ClientControl = Me.ctxtCustomerCodeFrom
        Me.cbtnCustomerCodeTo.ClientControl = Me.ctxtCustomerCodeTo

        If Belmeren.dss.Forms2.SystemInfo.HasInstance Then

            Me.cbtnCustomerCodeFrom.OperatorInfo = Me.OperatorInfo
            Me.cbtnCustomerCodeTo.OperatorInfo = Me.OperatorInfo

            Me.cboBiller.DisplayMember = "Name"
            Me.cboBiller.ValueMember = "Id"
            Me.cboBiller.DataSource = Billers.Create
            ' The handler is attached before SelectedValue is set below, so a change to the
            ' default biller already updates the tooltip.
            AddHandler Me.cboBiller.SelectedValueChanged, Sub() Me.ToolTip1.SetToolTip(Me.cboBiller, Me.cboBiller.Text)

            Me.cboBiller.SelectedValue = SystemInfo.DefaultBiller

            ' Captions come from the system's configured names with every "御" removed, e.g. "御請求額"
            ' becomes "請求額".
            Me.cMultiRow.ColumnHeaders(0).Cells("h_receipt").Value = SystemInfo.PreviousReceiptName.Replace("御", "")
            Me.cMultiRow.ColumnHeaders(0).Cells("h_sum_total").Value = SystemInfo.PresentChargeName.Replace("御", "")
            Me.cMultiRow.ColumnHeaders(0).Cells("h_balance").Value = SystemInfo.PresentBalanceName.Replace("御", "")

        End If

        ' Each date box is given a year/month/day field pattern in which month and day have no
        ' leading zero.
        Me.dtSubmitDate.Fields.Clear()
        Me.dtSubmitDate.Fields.AddRange("yyyy/M/d")

        Me.cdtBeginDate.Fields.Clear()
        Me.cdtBeginDate.Fields.AddRange("yyyy/M/d")

        Me.cdtEndDate.Fields.Clear()
        Me.cdtEndDate.Fields.AddRange("yyyy/M/d")

        ' The grid is left editable so the checkRegist checkboxes can be toggled.
        Me.cMultiRow.ReadOnly = False

        SetMenuEnabled()
        SetPrintAllEnabled()

        Me.CloseCancel = False

    End Sub

#End Region

#Region " メニュー操作 "

    ''' <summary>
    ''' Commits the edited cell at once so its Value, which GetChecedRows reads, already holds the
    ''' new check state when menus and buttons are re-evaluated.
    ''' </summary>
    Private Sub cMultiRow_CellEditedFormattedValueChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellEditedFormattedValueChangedEventArgs) Handles cMultiRow.CellEditedFormattedValueChanged
        Me.cMultiRow.CommitEdit()
        Me.cMultiRow.EndEdit()
        Me.SetMenuEnabled()
        Me.SetPrintAllEnabled()
    End Sub

    ''' <summary>
    ''' Ticks checkRegist on every row, then refreshes the menu and button states that depend on the
    ''' checked rows.
    ''' </summary>
    Private Sub menuAllChecked_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuAllChecked.Click
        Dim row As Row
        For Each row In cMultiRow.Rows
            DirectCast(row.Item("checkRegist"), CheckBoxCell).Value = True
        Next
        SetMenuEnabled()
        SetPrintAllEnabled()
    End Sub

    Private Sub menuAllUnchecked_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuAllUnchecked.Click
        Dim row As Row
        For Each row In cMultiRow.Rows
            DirectCast(row.Item("checkRegist"), CheckBoxCell).Value = False
        Next
        SetMenuEnabled()
        Me.SetPrintAllEnabled()
    End Sub

#End Region

#Region " メソッド "

    ''' <summary>
    ''' Clears the hit-count text that SetGridFooter writes.
    ''' </summary>
    Private Sub ClearGridFooter()
        Me.cMultiRow.ColumnFooters(0).Cells("f_count").Value = Nothing 'ヒット件数 = {0}件
    End Sub

    ''' <summary>
    ''' Resets the search conditions to their defaults (sales only), empties the grid, then calls
    ''' SetPreviousBillSubmit, so the period, cutoff day and submit date end up holding the previous
    ''' issue's values rather than staying empty.
    ''' </summary>
    Protected Overrides Sub ClearFields()
        MyBase.ClearFields()

        ClearGridFooter()

        '前回発行状況
        Me.lblPreBillPariod.Text = ""
        Me.lblPreCutoffDate.Text = ""
        Me.lblPreOperationDate.Text = ""

        '検索条件
        Me.chkHasSales.Checked = True
        Me.chkHasBalance.Checked = False
        Me.chkHasReceipt.Checked = False
        Me.cdtBeginDate.Clear()
        Me.cdtEndDate.Clear()
        Me.cboCutoffDate.SelectedIndex = 0
        Me.ctxtCustomerCodeFrom.Clear()
        Me.ctxtCustomerCodeTo.Clear()

        Me.cMultiRow.ClearDataSourceContents()

        SetPreviousBillSubmit()
        Me.ActiveControl = Me.btnSearch
    End Sub

    ''' <summary>
    ''' CBool turns an unset (Nothing) checkbox value into False, so rows never touched count as
    ''' unchecked.
    ''' </summary>
    Private Function GetChecedRows() As IEnumerable(Of Row)
        Return Me.cMultiRow.Rows.Where(Function(row) CBool(DirectCast(row.Item("checkRegist"), CheckBoxCell).Value))
    End Function

    ''' <summary>
    ''' Reads the candidate list with all filters applied inside a repeatable-read transaction,
    ''' after creating the temporary table the list query uses.
    ''' </summary>
    Private Function GetNotSubmittedData() As DataTable

        Dim dt As DataTable = Nothing
        Dim endDate = Belmeren.Tools.Utilities.DateTimeExtension.DateEnd(Me.cdtEndDate.Value)

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)

            db.BeginTransaction(IsolationLevel.RepeatableRead)

            '一時テーブル作成
            db.ExecuteNonQuery(BillSelector.GetCreateTemporalyTable)

            dt = db.GetDataTable( _
                BillSelector.GetBillStatementsListEx2( _
                    Belmeren.Tools.Utilities.DateTimeExtension.Date(cdtBeginDate.Value), _
                    endDate, _
                    CByte(Me.cboCutoffDate.SelectedValue), _
                    Me.ctxtCustomerCodeFrom.Text, _
                    Me.ctxtCustomerCodeTo.Text, _
                    Me.chkHasSales.Checked, _
                    Me.chkHasBalance.Checked, _
                    Me.chkHasReceipt.Checked))

        End Using

        ' One tax rate, taken at the period end date, is applied to every row.
        Dim rate = Tax.Create(endDate).Rate

        ' Example: sales 10000, tax 1000 from Tax.Calculate, advance 500, discount 200 gives
        ' sum_total 11300; a stored balance of 2000 then becomes 13300.
        For Each dr As DataRow In dt.Rows
            Dim salesTotal = dr.ToDecimal("sum_sales")
            Dim taxAmount = Tax.Calculate(salesTotal, rate)
            dr("sum_total") = salesTotal + taxAmount + dr.ToDecimal("sum_advance") - dr.ToDecimal("sum_discount")
            ' Must follow the sum_total assignment, because it adds the freshly computed total to
            ' the stored balance.
            dr("balance") = dr.ToDecimal("balance") + dr.ToDecimal("sum_total")
        Next

        Return dt

    End Function

    ''' <summary>
    ''' Variant used by SetData: every filter goes into building the temporary table, and the list
    ''' query itself takes only the period and cutoff day.
    ''' </summary>
    Private Function GetNotSubmittedData2() As DataTable

        Dim dt As DataTable = Nothing
        Dim endDate = Belmeren.Tools.Utilities.DateTimeExtension.DateEnd(Me.cdtEndDate.Value)

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)

            '一時テーブル作成
            db.ExecuteNonQuery( _
                BillSelector.GetCreateTemporalyTable( _
                    Belmeren.Tools.Utilities.DateTimeExtension.Date(cdtBeginDate.Value), _
                    endDate, _
                    CByte(Me.cboCutoffDate.SelectedValue), _
                    Me.ctxtCustomerCodeFrom.Text, _
                    Me.ctxtCustomerCodeTo.Text, _
                    Me.chkHasSales.Checked, _
                    Me.chkHasBalance.Checked, _
                    Me.chkHasReceipt.Checked))

            dt = db.GetDataTable( _
                BillSelector.GetBillStatementsListEx3( _
                    Belmeren.Tools.Utilities.DateTimeExtension.Date(Me.cdtBeginDate.Value), _
                    endDate, _
                    CByte(Me.cboCutoffDate.SelectedValue)))

        End Using

        ' Same recalculation as GetNotSubmittedData: one rate from the period end, then the total,
        ' then the balance.
        Dim rate = Tax.Create(endDate).Rate

        For Each dr As DataRow In dt.Rows
            Dim salesTotal = dr.ToDecimal("sum_sales")
            Dim taxAmount = Tax.Calculate(salesTotal, rate)
            dr("sum_total") = salesTotal + taxAmount + dr.ToDecimal("sum_advance") - dr.ToDecimal("sum_discount")
            dr("balance") = dr.ToDecimal("balance") + dr.ToDecimal("sum_total")
        Next

        Return dt

    End Function

    ''' <summary>
    ''' Normalises the dates: the begin date and submit date are reduced to the day and the end date
    ''' is stretched with DateEnd. NoBalance and HasBalance are always opposite 1/0 values taken
    ''' from chkHasBalance.
    ''' </summary>
    Private Sub GetPresentBillSubmit()

        Me._submitter.IsRegist = False
        Me._submitter.BeginDate = Belmeren.Tools.Utilities.DateTimeExtension.Date(Me.cdtBeginDate.Value)
        Me._submitter.EndDate = Belmeren.Tools.Utilities.DateTimeExtension.DateEnd(Me.cdtEndDate.Value)
        Me._submitter.SubmitDate = Belmeren.Tools.Utilities.DateTimeExtension.Date(Me.dtSubmitDate.Value)
        Me._submitter.CutoffDay = CByte(cboCutoffDate.SelectedValue)
        Me._submitter.NoBalance = If(Me.chkHasBalance.Checked = False, 1, 0)
        Me._submitter.HasBalance = If(Me.chkHasBalance.Checked = True, 1, 0)

    End Sub

    ''' <summary>
    ''' Setting _showSearched before SetData makes an empty result produce a warning.
    ''' </summary>
    Protected Overrides Sub KeyF03()

        Me._showSearched = True
        Me.btnSearch.Focus()
        Me.SetData()

    End Sub

    ''' <summary>
    ''' Needs a non-empty grid and a submit date; the confirmation defaults to No (Button2) before
    ''' PrintAll runs.
    ''' </summary>
    Protected Overrides Sub KeyF07()

        If Me.cMultiRow.RowCount = 0 Then

            MessageBox.Show(Me, "検索結果がないため発行できません。", "請求書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return

        ElseIf Me.dtSubmitDate.Value Is Nothing Then

            MessageBox.Show(Me, "請求発行日が設定されていません。日付を設定してください。", "請求書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.dtSubmitDate.Focus()
            Return

        End If

        If MessageBox.Show(Me, "チェックされているすべての請求を「通常使うプリンタ」で印刷します。よろしいですか?", Caption.ConfirmSubmit, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

            Me.PrintAll()

        End If

    End Sub

    ''' <summary>
    ''' Same checks and No-default confirmation as KeyF07, followed by RegistAll.
    ''' </summary>
    Protected Overrides Sub KeyF08()

        If Me.cMultiRow.RowCount = 0 Then

            MessageBox.Show(Me, "検索結果がないため発行できません。", "請求書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return

        ElseIf Me.dtSubmitDate.Value Is Nothing Then

            MessageBox.Show(Me, "請求発行日が設定されていません。日付を設定してください。", "請求書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.dtSubmitDate.Focus()
            Return

        End If

        If MessageBox.Show(Me, "チェックされているすべての請求データを「通常使うプリンタ」で印刷します。よろしいですか?", Caption.ConfirmSubmit, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

            Me.RegistAll()

        End If

    End Sub

    ''' <summary>
    ''' Only warns when the grid is empty.
    ''' </summary>
    Protected Overrides Sub KeyF09()

        If Me.cMultiRow.RowCount = 0 Then MessageBox.Show(Me, String.Format(MessageText.WarnUnableDoNothingData, "CSV保存"), Caption.WarnNomal)

    End Sub

    ''' <summary>
    ''' Same flow as MultiRowSelected, started from the detail button or its key.
    ''' </summary>
    Protected Overrides Sub KeyF11()

        If Me.dtSubmitDate.Value Is Nothing Then

            MessageBox.Show(Me, "請求発行日が設定されていません。日付を設定してください。", "請求書発行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.dtSubmitDate.Focus()
            Return

        End If

        If Not Me.cMultiRow.IsRowSelected Then

            MessageBox.Show(Me, String.Format(MessageText.WarnUnableDoNothingData, "発行"), Caption.WarnSubmit)
            Return

        End If

        Me.GetPresentBillSubmit()

        If SystemInfo.IsWithCorporation Then

            Me.ShowWithBillWindow()

        Else

            Me.ShowDetailForm()

        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The customer is identified only by the row's kokyaku_code, and
    ''' the statement dates are normalised again from _submitter.
    ''' </summary>
    Private Sub Print(ByVal row As Row)

        Dim customer As New BillCustomer With {
            .AccountCode = row.Item("kokyaku_code").Value.ToString
        }

        Me._statement = New BillStatement With {
            .AccountCode = customer.AccountCode,
            .BeginDate = Belmeren.Tools.Utilities.DateTimeExtension.Date(Me._submitter.BeginDate),
            .EndDate = Belmeren.Tools.Utilities.DateTimeExtension.DateEnd(Me._submitter.EndDate),
            .SubmitDate = Belmeren.Tools.Utilities.DateTimeExtension.Date(Me._submitter.SubmitDate)
        }
        Me._statement.SetOrderData(Nothing, False)

        ' The combo box is read through Invoke because this code runs on the worker thread, not
        ' the UI thread.
        Dim selectedBiller As Biller = Me.Invoke(Function() Me.cboBiller.SelectedItem)
        ' The report layout follows the system-wide DefaultBillReportType; every value other than
        ' AllDeliver uses BillReport.
        Select Case SystemInfo.DefaultBillReportType
            Case DefaultBillReportType.AllDeliver
                Using report As New BillAllDeliverReport(False, selectedBiller, customer, Me._statement)
                    report.OperatorInfo = Me.OperatorInfo
                    ReportWindow.Print(report)
                End Using
            Case Else
                Using report As New BillReport(False, selectedBiller, customer, Me._statement)
                    report.OperatorInfo = Me.OperatorInfo
                    ReportWindow.Print(report)
                End Using
        End Select

        ' Counted only after printing returns; an exception ends the worker run and shows up
        ' through window.HasError in PrintAll.
        Me._successCount += 1

    End Sub

    ''' <summary>
    ''' Resets both counters, captures the conditions and counts the checked rows before the modal
    ''' progress run; with 3 rows the window range is 0 to 2.
    ''' </summary>
    Public Sub PrintAll()

        Me._successCount = 0
        Me._unRegistCount = 0
        Me.GetPresentBillSubmit()
        Dim rowCount = Me.GetChecedRows.Count

        ' バックグラウンドで処理をする
        Dim window As New ProgressWindow("請求書印刷", AddressOf Me.DoPrint, 0, rowCount - 1)

        window.ShowDialog()

        'キャンセル、エラー、成功メッセージを表示
        If window.IsCanceled Then

            MessageBox.Show(Me, String.Format("処理がキャンセルされました。{0}{1} 件中 {2} 件の請求書が印刷されました。", vbCrLf, rowCount, Me._successCount), "請求書発行")

        ElseIf window.HasError Then

            MessageBox.Show(Me, String.Format("エラー: {0}", window.Error.Message))

        ElseIf Me._unRegistCount = 0 Then

            MessageBox.Show(Me, String.Format("{0} 件中 {1} 件の請求書が印刷されました。", rowCount, Me._successCount), "請求書発行")

        End If

        Me._showSearched = False

    End Sub

    ''' <summary>
    ''' Registers one customer's bill and prints it. Any failed pre-check skips the row and adds to
    ''' _unRegistCount.
    ''' </summary>
    Private Sub Regist(ByVal row As Row)

        '対象の請求書を作成する(顧客単位で)
        Dim customer As New BillCustomer With {
            .AccountCode = row.Item("kokyaku_code").Value.ToString
        }
        Me._statement = New BillStatement With {
            .AccountId = customer.AccountId,
            .AccountCode = customer.AccountCode,
            .BeginDate = Belmeren.Tools.Utilities.DateTimeExtension.Date(Me._submitter.BeginDate),
            .EndDate = Belmeren.Tools.Utilities.DateTimeExtension.DateEnd(Me._submitter.EndDate),
            .SubmitDate = Belmeren.Tools.Utilities.DateTimeExtension.Date(Me._submitter.SubmitDate)
        }

        ' The payment date comes from the period end, the cutoff day and the customer's payment
        ' site and payment day.
        Me._statement.PaymentDate = BillingCommon.GetPaymentDate(Me._statement.EndDate, Me._submitter.CutoffDay, customer.PaymentSite, customer.PaymentDay)
        Me._statement.SetOrderData(Nothing, False)

        Dim selectedBiller As Biller = Me.Invoke(Function() Me.cboBiller.SelectedItem)
        Dim reason As New System.Text.StringBuilder
        Dim periodBeginEnd As DateTime

        '期間内に請求すべき伝票かつ未請求もしくは未確定の伝票が含まれているかチェック
        If BillingCommon.IsExistsOrderNonRequested(NonRequestedOrderTypes.Fixed, Me._statement.BeginDate.Date, Nothing, Me._statement.AccountCode, reason) Then

            Me._unRegistCount += 1
            Return

        End If

        '期間より前に請求すべきだった伝票が存在するかチェック
        If BillingCommon.IsExistsOrderNonRequested(NonRequestedOrderTypes.ExceptFixed, Me._statement.EndDate.DateEnd, Nothing, Me._statement.AccountCode, reason) Then

            Me._unRegistCount += 1
            Return

        End If

        '期間重複を防ぐ措置
        periodBeginEnd = Me._statement.BeginDate
        If Not BillingCommon.ValidatePeriod(Me._statement.AccountCode, periodBeginEnd) Then
            Me._unRegistCount += 1
            Return
        End If

        Dim billregist As New BillRegister(Me._statement, Me._submitter)
        ' Printing and counting happen only when registration returns True; a False result adds to
        ' neither counter, so successes plus skipped rows can be fewer than rowCount.
        If billregist.Regist(Me.OperatorInfo.OperatorId) Then
            Select Case SystemInfo.DefaultBillReportType
                Case DefaultBillReportType.AllDeliver
                    Using report As New BillAllDeliverReport(False, selectedBiller, customer, Me._statement)
                        report.OperatorInfo = Me.OperatorInfo
                        ReportWindow.Print(report)
                    End Using
                Case Else
                    Using report As New BillReport(False, selectedBiller, customer, Me._statement)
                        report.OperatorInfo = Me.OperatorInfo
                        ReportWindow.Print(report)
                    End Using
            End Select
            Me._successCount += 1
        End If

    End Sub

    ''' <summary>
    ''' Same run structure as PrintAll, but each row is registered first and skipped rows produce a
    ''' separate summary.
    ''' </summary>
    Public Sub RegistAll()

        Me._successCount = 0
        Me._unRegistCount = 0
        Me.GetPresentBillSubmit()
        Dim rowCount = Me.GetChecedRows.Count

        ' バックグラウンドで処理をする
        Dim window As New ProgressWindow("請求書発行", AddressOf Me.DoRegist, 0, rowCount - 1)

        window.ShowDialog()

        'キャンセル、エラー、成功メッセージを表示
        If window.IsCanceled Then

            MessageBox.Show(Me, String.Format("処理がキャンセルされました。{0}{1} 件中 {2} 件の請求書が発行されました。", vbCrLf, rowCount, Me._successCount), "請求書発行")

        ElseIf window.HasError Then

            MessageBox.Show(Me, "エラー: " & window.Error.Message, "請求書発行")

        ElseIf Me._unRegistCount = 0 Then

            MessageBox.Show(Me, String.Format("{0} 件中 {1} 件の請求書が発行されました。", rowCount, Me._successCount), "請求書発行")

        Else

            ' With 10 rows and 2 skipped, the message starts "10 件中 2 件の請求が" and then lists the
            ' three possible causes.
            MessageBox.Show(Me, String.Format("{0} 件中 {1} 件の請求が、下記いずれかの原因により発行できませんでした。確認ください。{2}{3}", rowCount, Me._unRegistCount, vbCrLf, vbCrLf) & _
                                String.Format("・請求期間より前に「未請求伝票」が存在する。{0}", vbCrLf) & _
                                String.Format("・請求期間より前に「未確定伝票」が存在する。{0}", vbCrLf) & _
                                "・請求期間が発行済み請求と重なっている。", _
                            "請求書発行")

        End If

        ' Clearing _showSearched keeps the refresh that follows silent even when no rows remain.
        Me._showSearched = False
        ' Reloads the grid with the same conditions so it shows the result of the registrations.
        Me.SetData()

    End Sub

    ''' <summary>
    ''' Validates first; the wait cursor is restored in Finally, so even a failed load gives the
    ''' cursor back. Load errors are logged and shown.
    ''' </summary>
    Private Sub SetData()

        If Not Me.ValidateInput Then
            Return
        End If

        Dim oldCursor = Me.Cursor

        Me.Cursor = Cursors.WaitCursor '砂時計

        Try

            Me.ClearGridFooter()
            Me.cMultiRow.DataSource = GetNotSubmittedData2()

            ' An empty result from a silent refresh still takes the Else branch, which updates the
            ' colours, menus and footer, and the footer then shows a count of zero.
            If Me.cMultiRow.RowCount = 0 AndAlso Me._showSearched Then

                MessageBox.Show(Me, String.Format(MessageText.WarnNotExisted, "条件の請求データ"), Caption.WarnNomal)

            Else

                SetHasSubmitColor()
                SetMenuEnabled()
                SetPrintAllEnabled()
                SetGridFooter()

            End If

        Catch ex As Exception

            LogMessage.Show(String.Format(MessageText.ErrorRead, "顧客データ"), Caption.ErrorDatabase, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        Finally

            Me.Cursor = oldCursor

        End Try

    End Sub

    ''' <summary>
    ''' The Select of cells keeps one element per row, so the count equals the row count; 12 rows
    ''' give "ヒット件数 = 12件".
    ''' </summary>
    Private Sub SetGridFooter()
        Me.cMultiRow.ColumnFooters(0).Cells("f_count").Value = _
            String.Format( _
                "ヒット件数 = {0}件", _
                Me.cMultiRow.Rows.Select(Function(row) row.Cells("kokyaku_code")).Count)
    End Sub

    ''' <summary>
    ''' Buttons call the same function-key handlers, so clicks and keys go through the same checks.
    ''' </summary>
    Protected Overrides Sub SetHandler()
        MyBase.SetHandler()

        AddHandler Me.btnSearch.Click, AddressOf Me.KeyF03
        AddHandler Me.cbtnClear.Click, AddressOf Me.KeyF04
        AddHandler Me.btnPrintAll.Click, AddressOf Me.KeyF07
        AddHandler Me.btnRegistAll.Click, AddressOf Me.KeyF08
        AddHandler Me.cbtnOutCsv.Click, AddressOf Me.KeyF09
        AddHandler Me.cbtnDetail.Click, AddressOf Me.KeyF11
        AddHandler Me.cbtnClose.Click, AddressOf Me.KeyF12

    End Sub

    ''' <summary>
    ''' Every cell of a row whose submited flag is set is drawn in red.
    ''' </summary>
    Private Sub SetHasSubmitColor()

        For Each r As Row In Me.cMultiRow.Rows
            If CBool(DirectCast(r.Item("submited"), CheckBoxCell).Value) Then
                For Each c As Cell In r.Cells
                    c.Style.ForeColor = System.Drawing.Color.Red
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Check-all stays enabled while any row is unchecked, and also on an empty grid, where 0 &lt;
    ''' 0 is False but Not Any is True. With 5 of 5 rows checked it is disabled.
    ''' </summary>
    Private Sub SetMenuEnabled()

        Dim rows = Me.GetChecedRows

        menuAllChecked.Enabled = rows.Count < Me.cMultiRow.Rows.Count OrElse Not rows.Any()
        menuAllUnchecked.Enabled = rows.Any()
        ContextMenuStrip1.Update()

    End Sub

    ''' <summary>
    ''' Fills the labels and search conditions only when _submitter.SetData returns True; on an
    ''' error the failure is logged and the cleared fields stay as they are.
    ''' </summary>
    Private Sub SetPreviousBillSubmit()

        Try
            If _submitter.SetData Then

                lblPreCutoffDate.Text = _submitter.CutoffDay.ToString
                lblPreBillPariod.Text = ExFormat.RangeDateString(_submitter.BeginDate, _submitter.EndDate, "yyyy/MM/dd (ddd)")
                lblPreOperationDate.Text = Convert.ToDateTime(_submitter.SubmitDate).ToString("yyyy/MM/dd (ddd)")
                cdtBeginDate.Value = Convert.ToDateTime(_submitter.BeginDate)
                cdtEndDate.Value = Convert.ToDateTime(_submitter.EndDate)
                cboCutoffDate.SelectedValue = _submitter.CutoffDay
                dtSubmitDate.Value = _submitter.SubmitDate

            End If

        Catch ex As Exception

            LogMessage.Show(String.Format(MessageText.ErrorRead, "前回発行状況"), Caption.ErrorDatabase, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

    ''' <summary>
    ''' Both bulk buttons need a submit date and at least one checked row.
    ''' </summary>
    Private Sub SetPrintAllEnabled()

        Dim rows = Me.GetChecedRows
        btnPrintAll.Enabled = dtSubmitDate.Value IsNot Nothing AndAlso rows.Any()
        Me.btnRegistAll.Enabled = Me.dtSubmitDate.Value IsNot Nothing AndAlso rows.Any()

    End Sub

    ''' <summary>
    ''' Hides this form while the detail dialog is open; Finally makes it visible again even if the
    ''' dialog throws. Afterwards the grid is refreshed silently.
    ''' </summary>
    Private Sub ShowDetailForm()

        Using f As New BillDetailForm(Me.cMultiRow, Me._submitter)
            Try
                Me.Visible = False
                f.OperatorInfo = Me.OperatorInfo
                f.ShowDialog(Me)
            Finally
                Me.Visible = True
            End Try
        End Using

        Me._showSearched = False
        Me.SetData()

    End Sub

    ''' <summary>
    ''' Works on the grid's current row, identified by kokyaku_id. The telephone is formatted only
    ''' when Customer.Create returned an account, and any empty _submitter date falls back to today.
    ''' </summary>
    Private Sub ShowWithBillWindow()
        Using window As New WithBillSettingWindow() With {
            .OperatorInfo = Me.OperatorInfo
        }
            With Me.cMultiRow.CurrentRow
                window.ViewModel.IsHistory = False
                window.ViewModel.Account = Customer.Create(CInt(.Item("kokyaku_id").Value))
                If window.ViewModel.Account IsNot Nothing Then
                    window.ViewModel.Account.Telephone = PhoneNumber.Format(window.ViewModel.Account.Telephone)
                End If
                window.ViewModel.IssueDate = Me._submitter.SubmitDate.GetValueOrDefault(Date.Today)
                window.ViewModel.BeginDate = Me._submitter.BeginDate.GetValueOrDefault(Date.Today)
                window.ViewModel.EndDate = Me._submitter.EndDate.GetValueOrDefault(Date.Today)
                window.ViewModel.Submitter = Me._submitter
                window.ViewModel.MultiRow = Me.cMultiRow
                window.ViewModel.SetData()
                window.ShowDialog()
            End With
        End Using
    End Sub

    ''' <summary>
    ''' At least one billing-type box must be checked; the begin/end period check is left to
    ''' ExGcDate.CheckInputPariodDate.
    ''' </summary>
    Protected Overrides Function ValidateInput() As Boolean

        If Not chkHasSales.Checked AndAlso Not chkHasBalance.Checked AndAlso Not chkHasReceipt.Checked Then
            MessageBox.Show(Me, "請求形態がチェックされていません。", "検索条件エラー")
            chkHasSales.Focus()
            Return False
        End If

        Return ExGcDate.CheckInputPariodDate(Me.cdtBeginDate, Me.cdtEndDate)

    End Function

#End Region

End Class
