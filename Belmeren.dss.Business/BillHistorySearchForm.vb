Imports System.Drawing
Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.Message
Imports GrapeCity.Win.MultiRow

''' <summary>
''' 請求履歴 (発行済みの請求書) を発行日・請求期間・顧客コード・締日・請求コードで検索し、
''' 選んだ請求の明細 (請求明細画面の履歴表示) を開く画面です。
''' </summary>
Public NotInheritable Class BillHistorySearchForm
    Inherits BaseBillingForm

    ''' <summary>合計を出す列 (フッターのセルは f_ を付けた名前)</summary>
    Private Shared ReadOnly SumColumns As String() = {
        "previous_balance", "receipt_cash", "receipt_transfer", "receipt_other", "receipt_adjustment", "receipt_total",
        "carry_over", "price_sales_subtotal", "price_advance_subtotal", "price_bestdiscount", "price_salestax",
        "price_discount", "present_charge", "present_balance"}

    Private ReadOnly dtSubmitBeginDate As New ExGcDate() With {.Name = "dtSubmitBeginDate", .FieldName = "発行日(開始)"}
    Private ReadOnly dtSubmitEndDate As New ExGcDate() With {.Name = "dtSubmitEndDate", .FieldName = "発行日(終了)"}
    Private ReadOnly dtBillBeginDate As New ExGcDate() With {.Name = "dtBillBeginDate", .FieldName = "請求日(開始)"}
    Private ReadOnly dtBillEndDate As New ExGcDate() With {.Name = "dtBillEndDate", .FieldName = "請求日(終了)"}
    Private ReadOnly ctxtCustomerCode As New ExGcTextBox() With {.Name = "ctxtCustomerCode", .FieldName = "顧客コード"}
    Private ReadOnly ctxtBillCode As New ExGcTextBox() With {.Name = "ctxtBillCode", .FieldName = "請求コード"}
    Private ReadOnly cboCutoffDate As New BizComboBox() With {.Name = "cboCutoffDate", .FieldName = "締日", .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly cMultiRow As New ExGcMultiRow() With {.Name = "cMultiRow", .Dock = DockStyle.Fill, .ReadOnly = True}
    Private ReadOnly btnSearch As New ExButton() With {.Name = "btnSearch", .Text = "検索(F3)"}
    Private ReadOnly cbtnClear As New ExButton() With {.Name = "cbtnClear", .Text = "クリア(F4)"}
    Private ReadOnly cbtnDetail As New ExButton() With {.Name = "cbtnDetail", .Text = "詳細(F11)"}
    Private ReadOnly cbtnClose As New ExButton() With {.Name = "cbtnClose", .Text = "閉じる(F12)"}

    Public Sub New()
        Text = "請求履歴"
        ClientSize = New Size(1000, 640)
        ' The display and value lists pair by position. The blank first entry sends -1, the same
        ' value KeyF03 uses when nothing is selected, and "末" sends 30.
        cboCutoffDate.UserDisplayItems = ",5,10,15,20,25,末"
        cboCutoffDate.UserValueItems = "-1,5,10,15,20,25,30"

        Dim conditions As New TableLayoutPanel() With {.Dock = DockStyle.Top, .Height = 96, .ColumnCount = 5, .RowCount = 3}
        ' The absolute widths serve, in order, the caption, the start date, the "～" separator and
        ' the end date that AddCondition places in columns 0 to 3.
        For Each columnWidth In {110.0F, 130.0F, 24.0F, 130.0F, 100.0F}
            conditions.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, columnWidth))
        Next
        AddCondition(conditions, 0, "発行日", dtSubmitBeginDate, dtSubmitEndDate)
        AddCondition(conditions, 1, "請求日", dtBillBeginDate, dtBillEndDate)
        conditions.Controls.Add(MakeLabel("顧客コード"), 0, 2)
        conditions.Controls.Add(ctxtCustomerCode, 1, 2)
        conditions.Controls.Add(MakeLabel("締日"), 2, 2)
        conditions.Controls.Add(cboCutoffDate, 3, 2)
        Dim billCode As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 28}
        billCode.Controls.Add(MakeLabel("請求コード"))
        billCode.Controls.Add(ctxtBillCode)
        billCode.Controls.Add(btnSearch)
        billCode.Controls.Add(cbtnClear)

        Dim footer As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        footer.Controls.Add(cbtnClose)
        footer.Controls.Add(cbtnDetail)

        cMultiRow.Template = New BillHistoryTemplate()
        ' WinForms docks controls in reverse z-order, and Add puts each new control at the back.
        ' So conditions, added last, takes the top edge first, billCode sits below it, footer
        ' takes the bottom, and the grid fills what is left. Changing this order rearranges the
        ' screen.
        Controls.Add(cMultiRow)
        Controls.Add(footer)
        Controls.Add(billCode)
        Controls.Add(conditions)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        CloseCancel = False
    End Sub

    Protected Overrides Sub SetHandler()
        MyBase.SetHandler()
        ' Each button runs the handler named after the function key on its caption, so a click and
        ' the key do the same thing.
        AddHandler btnSearch.Click, AddressOf KeyF03
        AddHandler cbtnClear.Click, AddressOf KeyF04
        AddHandler cbtnDetail.Click, AddressOf KeyF11
        AddHandler cbtnClose.Click, AddressOf KeyF12
    End Sub

    ''' <summary>検索条件を消し、一覧を空にします。発行日は今月の初めから今日までにします。</summary>
    Protected Overrides Sub ClearFields()
        MyBase.ClearFields()
        ' The default submit range runs from the first of the current month through today, for
        ' example the 1st through the 17th when today is the 17th.
        dtSubmitBeginDate.Value = New Date(Today.Year, Today.Month, 1)
        dtSubmitEndDate.Value = Today
        dtBillBeginDate.Value = Nothing
        dtBillEndDate.Value = Nothing
        ctxtCustomerCode.Clear()
        ctxtBillCode.Clear()
        ' The guard sets -1 on an empty list instead of indexing a missing item. Otherwise it
        ' selects the blank first entry.
        cboCutoffDate.SelectedIndex = If(cboCutoffDate.Items.Count > 0, 0, -1)
        ' The grid and the footer are cleared together, so the totals never outlive the rows they
        ' summed.
        cMultiRow.DataSource = Nothing
        SetFooter(Nothing)
        cbtnDetail.Enabled = False
        ActiveControl = dtSubmitBeginDate
    End Sub

    ''' <summary>開始日が終了日より後の期間は検索しません。</summary>
    Protected Overrides Function ValidateInput() As Boolean
        ' A pair is checked only when both ends are set, so an open-ended range passes. The check
        ' stops at the first failing pair.
        For Each range In {({dtSubmitBeginDate, dtSubmitEndDate}), ({dtBillBeginDate, dtBillEndDate})}
            ' Only the dates are compared, so a start of 15:00 on the 10th and an end of 09:00 on
            ' the 10th still pass.
            If range(0).Value.HasValue AndAlso range(1).Value.HasValue AndAlso range(0).Value.Value.Date > range(1).Value.Value.Date Then
                MessageBox.Show(Me, "期間の開始日が終了日より後になっています。", Caption.WarnSettingPeriod)
                range(0).Focus()
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>F3: 条件に合う請求履歴を一覧に出します。</summary>
    Protected Overrides Sub KeyF03()
        If Not ValidateInput() Then
            Return
        End If
        ' The previous cursor is saved so that Finally can restore it after both success and
        ' failure.
        Dim cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim table As DataTable
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' The submit dates are widened to whole days through DayBegin and DayEnd, while
                ' the bill dates go through as entered. The codes are trimmed, and a missing
                ' cutoff becomes -1.
                table = db.GetDataTable(BillSelector.GetBillHistoryListEx(
                    DayBegin(dtSubmitBeginDate.Value), DayEnd(dtSubmitEndDate.Value),
                    dtBillBeginDate.Value, dtBillEndDate.Value,
                    ctxtCustomerCode.Text.Trim(), CInt(If(cboCutoffDate.SelectedValue, -1)), ctxtBillCode.Text.Trim()))
            End Using
            ' The grid is bound only after the query returns. On an exception, the grid, the
            ' footer and the detail button keep their earlier state.
            cMultiRow.DataSource = table
            SetFooter(table)
            ' Details are enabled only when rows exist. An empty result also warns the user.
            cbtnDetail.Enabled = table.Rows.Count > 0
            If table.Rows.Count = 0 Then
                MessageBox.Show(Me, String.Format(MessageText.WarnNotExisted, "条件の請求履歴"), Caption.WarnNomal)
            End If
        Catch ex As Exception
            LogMessage.Show(String.Format(MessageText.ErrorRead, "請求履歴"), Caption.ErrorDatabase, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Finally
            Me.Cursor = cursor
        End Try
    End Sub

    ''' <summary>F11: 選んだ請求の明細を履歴として表示します。</summary>
    Protected Overrides Sub KeyF11()
        ' With no selected row, the user is warned and no detail form opens.
        If Not cMultiRow.IsRowSelected() Then
            MessageBox.Show(Me, String.Format(MessageText.WarnUnableDoNothingData, "詳細表示"), Caption.WarnDetail)
            Return
        End If
        Using form As New BillDetailForm(cMultiRow)
            form.OperatorInfo = OperatorInfo
            ' The search form stays hidden while the modal detail is open. Finally shows it again
            ' even if ShowDialog throws.
            Visible = False
            Try
                form.ShowDialog(Me)
            Finally
                Visible = True
            End Try
        End Using
    End Sub

    ''' <summary>行のダブルクリックも詳細表示です。</summary>
    Protected Overrides Sub MultiRowSelected(ByVal sender As Object)
        ' A double-click goes through KeyF11, so it gets the same selected-row check.
        KeyF11()
    End Sub

    ''' <summary>件数と金額の合計をフッターに出します。</summary>
    Private Sub SetFooter(ByVal table As DataTable)
        Dim footer = cMultiRow.ColumnFooters(0)
        ' Every footer cell is named "f_" plus its column. A Nothing table blanks the count and
        ' every total.
        footer.Cells("f_count").Value = If(table Is Nothing, Nothing, String.Format("ヒット件数 = {0}件", table.Rows.Count))
        For Each column In SumColumns
            ' CObj makes the If result an Object. Without it, If with Nothing and a Decimal types
            ' as Decimal, and a cleared footer would show 0 instead of a blank.
            footer.Cells("f_" & column).Value = If(table Is Nothing, Nothing, CObj(table.AsEnumerable().Sum(Function(row) row.ToDecimal(column))))
        Next
    End Sub

    Private Shared Function DayBegin(ByVal value As Date?) As Date?
        ' Nothing stays Nothing. A value is cut back to midnight of its day.
        Return If(value.HasValue, value.Value.Date, value)
    End Function

    Private Shared Function DayEnd(ByVal value As Date?) As Date?
        ' Nothing stays Nothing. Otherwise the upper bound comes from the value's DateEnd.
        Return If(value.HasValue, value.Value.DateEnd(), value)
    End Function

    Private Shared Sub AddCondition(ByVal table As TableLayoutPanel, ByVal row As Integer, ByVal caption As String, ByVal beginDate As ExGcDate, ByVal endDate As ExGcDate)
        ' Each condition row places the caption in column 0, the start date in column 1, "～" in
        ' column 2 and the end date in column 3.
        table.Controls.Add(MakeLabel(caption), 0, row)
        table.Controls.Add(beginDate, 1, row)
        table.Controls.Add(New Label() With {.Text = "～", .TextAlign = ContentAlignment.MiddleCenter, .Dock = DockStyle.Fill}, 2, row)
        table.Controls.Add(endDate, 3, row)
    End Sub

    Private Shared Function MakeLabel(ByVal text As String) As ExLabel
        ' The label fills its cell and aligns right, so each caption sits against the input next
        ' to it.
        Return New ExLabel() With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight}
    End Function

End Class
