<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(),
 System.ComponentModel.ToolboxItem(False)> _
Partial Public Class BillHistoryTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim cellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle11 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle12 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle13 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle14 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle15 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle16 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle17 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle24 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle25 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border1 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle26 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border2 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle27 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border3 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle28 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border4 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle29 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border5 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle30 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border6 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle31 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border7 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle32 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border8 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle33 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border9 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle34 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border10 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle35 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border11 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle36 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border12 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle37 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle38 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border13 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle39 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border14 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle40 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border15 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle41 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border16 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle42 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border17 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle43 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border18 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle44 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border19 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle45 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle46 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle47 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border20 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle48 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border21 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle49 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border22 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle50 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border23 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle51 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border24 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle52 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border25 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle53 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim border26 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim cellStyle54 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle55 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle56 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle57 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle58 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle59 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle60 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle61 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle62 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle63 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle64 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle65 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle66 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle67 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle68 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle69 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle70 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle71 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle72 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle73 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle74 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle75 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle76 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim cellStyle77 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Me.columnFooterSection1 = New GrapeCity.Win.MultiRow.ColumnFooterSection()
        Me.f_present_balance = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_sum = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_previous_balance = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_receipt_cash = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_receipt_transfer = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_receipt_other = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_receipt_adjustment = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_receipt_total = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_carry_over = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_price_sales_subtotal = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_price_advance_subtotal = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_price_bestdiscount = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_price_salestax = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_present_charge = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_count = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.f_price_discount = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Me.h_account_code = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_account_name = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_seikyuu_code = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_previous_balance = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell6 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell7 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell8 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell9 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_receipt_total = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_carry_over = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_price_sales_subtotal = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_price_advance_subtotal = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_price_bestdiscount = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_price_salestax = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_present_charge = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_present_balance = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell20 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_submit_date = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell22 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell23 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell24 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell25 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell15 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell4 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_price_discount = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_payment_date = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_account_fullname = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.ColumnHeaderCell1 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_is_registed = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.account_code = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.account_name = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.seikyuu_code = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.begin_date = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.end_date = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.previous_balance = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.receipt_cash = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.receipt_transfer = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.receipt_other = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.receipt_adjustment = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.receipt_total = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.carry_over = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.price_sales_subtotal = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.price_advance_subtotal = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.price_bestdiscount = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.price_salestax = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.present_charge = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.present_balance = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.seikyuu_id = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.submit_date = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.pay_plan_date = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shiharai_site = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shiharai_bi = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shime_bi = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.discount_rate = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.price_discount = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.account_branch = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.account_fullname = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.kokyaku_id = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.is_registed = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.Row.Cells.Add(Me.account_code)
        Me.Row.Cells.Add(Me.account_name)
        Me.Row.Cells.Add(Me.seikyuu_code)
        Me.Row.Cells.Add(Me.begin_date)
        Me.Row.Cells.Add(Me.end_date)
        Me.Row.Cells.Add(Me.previous_balance)
        Me.Row.Cells.Add(Me.receipt_cash)
        Me.Row.Cells.Add(Me.receipt_transfer)
        Me.Row.Cells.Add(Me.receipt_other)
        Me.Row.Cells.Add(Me.receipt_adjustment)
        Me.Row.Cells.Add(Me.receipt_total)
        Me.Row.Cells.Add(Me.carry_over)
        Me.Row.Cells.Add(Me.price_sales_subtotal)
        Me.Row.Cells.Add(Me.price_advance_subtotal)
        Me.Row.Cells.Add(Me.price_bestdiscount)
        Me.Row.Cells.Add(Me.price_salestax)
        Me.Row.Cells.Add(Me.present_charge)
        Me.Row.Cells.Add(Me.present_balance)
        Me.Row.Cells.Add(Me.seikyuu_id)
        Me.Row.Cells.Add(Me.submit_date)
        Me.Row.Cells.Add(Me.pay_plan_date)
        Me.Row.Cells.Add(Me.shiharai_site)
        Me.Row.Cells.Add(Me.shiharai_bi)
        Me.Row.Cells.Add(Me.shime_bi)
        Me.Row.Cells.Add(Me.discount_rate)
        Me.Row.Cells.Add(Me.price_discount)
        Me.Row.Cells.Add(Me.account_branch)
        Me.Row.Cells.Add(Me.account_fullname)
        Me.Row.Cells.Add(Me.kokyaku_id)
        Me.Row.Cells.Add(Me.is_registed)
        Me.Row.Height = 40
        Me.Row.Width = 1242
        Me.columnFooterSection1.Cells.Add(Me.f_present_balance)
        Me.columnFooterSection1.Cells.Add(Me.f_sum)
        Me.columnFooterSection1.Cells.Add(Me.f_previous_balance)
        Me.columnFooterSection1.Cells.Add(Me.f_receipt_cash)
        Me.columnFooterSection1.Cells.Add(Me.f_receipt_transfer)
        Me.columnFooterSection1.Cells.Add(Me.f_receipt_other)
        Me.columnFooterSection1.Cells.Add(Me.f_receipt_adjustment)
        Me.columnFooterSection1.Cells.Add(Me.f_receipt_total)
        Me.columnFooterSection1.Cells.Add(Me.f_carry_over)
        Me.columnFooterSection1.Cells.Add(Me.f_price_sales_subtotal)
        Me.columnFooterSection1.Cells.Add(Me.f_price_advance_subtotal)
        Me.columnFooterSection1.Cells.Add(Me.f_price_bestdiscount)
        Me.columnFooterSection1.Cells.Add(Me.f_price_salestax)
        Me.columnFooterSection1.Cells.Add(Me.f_present_charge)
        Me.columnFooterSection1.Cells.Add(Me.f_count)
        Me.columnFooterSection1.Cells.Add(Me.f_price_discount)
        cellStyle1.BackColor = System.Drawing.Color.FloralWhite
        Me.columnFooterSection1.DefaultCellStyle = cellStyle1
        Me.columnFooterSection1.Height = 39
        Me.columnFooterSection1.Name = "columnFooterSection1"
        Me.columnFooterSection1.Width = 1242
        '
        'f_present_balance
        '
        Me.f_present_balance.Location = New System.Drawing.Point(1166, 0)
        Me.f_present_balance.Name = "f_present_balance"
        Me.f_present_balance.Size = New System.Drawing.Size(76, 40)
        cellStyle2.Format = "c"
        cellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_present_balance.Style = cellStyle2
        Me.f_present_balance.TabIndex = 17
        '
        'f_sum
        '
        Me.f_sum.Location = New System.Drawing.Point(369, 0)
        Me.f_sum.Name = "f_sum"
        Me.f_sum.Size = New System.Drawing.Size(88, 40)
        cellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_sum.Style = cellStyle3
        Me.f_sum.TabIndex = 4
        Me.f_sum.Value = "【 合　計 】"
        '
        'f_previous_balance
        '
        Me.f_previous_balance.Location = New System.Drawing.Point(457, 0)
        Me.f_previous_balance.Name = "f_previous_balance"
        Me.f_previous_balance.Size = New System.Drawing.Size(80, 40)
        cellStyle4.Format = "c"
        cellStyle4.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_previous_balance.Style = cellStyle4
        Me.f_previous_balance.TabIndex = 5
        '
        'f_receipt_cash
        '
        Me.f_receipt_cash.Location = New System.Drawing.Point(537, 0)
        Me.f_receipt_cash.Name = "f_receipt_cash"
        Me.f_receipt_cash.Size = New System.Drawing.Size(62, 20)
        cellStyle5.Format = "c"
        cellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_receipt_cash.Style = cellStyle5
        Me.f_receipt_cash.TabIndex = 6
        '
        'f_receipt_transfer
        '
        Me.f_receipt_transfer.Location = New System.Drawing.Point(537, 20)
        Me.f_receipt_transfer.Name = "f_receipt_transfer"
        Me.f_receipt_transfer.Size = New System.Drawing.Size(62, 20)
        cellStyle6.Format = "c"
        cellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_receipt_transfer.Style = cellStyle6
        Me.f_receipt_transfer.TabIndex = 8
        '
        'f_receipt_other
        '
        Me.f_receipt_other.Location = New System.Drawing.Point(599, 20)
        Me.f_receipt_other.Name = "f_receipt_other"
        Me.f_receipt_other.Size = New System.Drawing.Size(62, 20)
        cellStyle7.Format = "c"
        cellStyle7.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_receipt_other.Style = cellStyle7
        Me.f_receipt_other.TabIndex = 9
        '
        'f_receipt_adjustment
        '
        Me.f_receipt_adjustment.Location = New System.Drawing.Point(599, 0)
        Me.f_receipt_adjustment.Name = "f_receipt_adjustment"
        Me.f_receipt_adjustment.Size = New System.Drawing.Size(62, 20)
        cellStyle8.Format = "c"
        cellStyle8.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_receipt_adjustment.Style = cellStyle8
        Me.f_receipt_adjustment.TabIndex = 7
        '
        'f_receipt_total
        '
        Me.f_receipt_total.Location = New System.Drawing.Point(661, 0)
        Me.f_receipt_total.Name = "f_receipt_total"
        Me.f_receipt_total.Size = New System.Drawing.Size(70, 40)
        cellStyle9.Format = "c"
        cellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_receipt_total.Style = cellStyle9
        Me.f_receipt_total.TabIndex = 10
        '
        'f_carry_over
        '
        Me.f_carry_over.Location = New System.Drawing.Point(731, 0)
        Me.f_carry_over.Name = "f_carry_over"
        Me.f_carry_over.Size = New System.Drawing.Size(76, 40)
        cellStyle10.Format = "c"
        cellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_carry_over.Style = cellStyle10
        Me.f_carry_over.TabIndex = 11
        '
        'f_price_sales_subtotal
        '
        Me.f_price_sales_subtotal.Location = New System.Drawing.Point(807, 0)
        Me.f_price_sales_subtotal.Name = "f_price_sales_subtotal"
        Me.f_price_sales_subtotal.Size = New System.Drawing.Size(76, 40)
        cellStyle11.Format = "c"
        cellStyle11.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_price_sales_subtotal.Style = cellStyle11
        Me.f_price_sales_subtotal.TabIndex = 12
        '
        'f_price_advance_subtotal
        '
        Me.f_price_advance_subtotal.Location = New System.Drawing.Point(953, 0)
        Me.f_price_advance_subtotal.Name = "f_price_advance_subtotal"
        Me.f_price_advance_subtotal.Size = New System.Drawing.Size(72, 40)
        cellStyle12.Format = "c"
        cellStyle12.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_price_advance_subtotal.Style = cellStyle12
        Me.f_price_advance_subtotal.TabIndex = 14
        '
        'f_price_bestdiscount
        '
        Me.f_price_bestdiscount.Location = New System.Drawing.Point(1025, 21)
        Me.f_price_bestdiscount.Name = "f_price_bestdiscount"
        Me.f_price_bestdiscount.Size = New System.Drawing.Size(70, 19)
        cellStyle13.Format = "c"
        cellStyle13.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_price_bestdiscount.Style = cellStyle13
        Me.f_price_bestdiscount.TabIndex = 15
        '
        'f_price_salestax
        '
        Me.f_price_salestax.Location = New System.Drawing.Point(883, 0)
        Me.f_price_salestax.Name = "f_price_salestax"
        Me.f_price_salestax.Size = New System.Drawing.Size(70, 40)
        cellStyle14.Format = "c"
        cellStyle14.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_price_salestax.Style = cellStyle14
        Me.f_price_salestax.TabIndex = 13
        '
        'f_present_charge
        '
        Me.f_present_charge.Location = New System.Drawing.Point(1095, 0)
        Me.f_present_charge.Name = "f_present_charge"
        Me.f_present_charge.Size = New System.Drawing.Size(71, 40)
        cellStyle15.Format = "c"
        cellStyle15.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_present_charge.Style = cellStyle15
        Me.f_present_charge.TabIndex = 16
        '
        'f_count
        '
        Me.f_count.Location = New System.Drawing.Point(0, 0)
        Me.f_count.Name = "f_count"
        Me.f_count.Size = New System.Drawing.Size(369, 40)
        cellStyle16.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        cellStyle16.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.f_count.Style = cellStyle16
        Me.f_count.TabIndex = 0
        '
        'f_price_discount
        '
        Me.f_price_discount.Location = New System.Drawing.Point(1025, -1)
        Me.f_price_discount.Name = "f_price_discount"
        Me.f_price_discount.Size = New System.Drawing.Size(70, 22)
        cellStyle17.Format = "c"
        cellStyle17.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.f_price_discount.Style = cellStyle17
        Me.f_price_discount.TabIndex = 18
        '
        'columnHeaderSection1
        '
        Me.columnHeaderSection1.Cells.Add(Me.h_account_code)
        Me.columnHeaderSection1.Cells.Add(Me.h_account_name)
        Me.columnHeaderSection1.Cells.Add(Me.h_seikyuu_code)
        Me.columnHeaderSection1.Cells.Add(Me.h_previous_balance)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell6)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell7)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell8)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell9)
        Me.columnHeaderSection1.Cells.Add(Me.h_receipt_total)
        Me.columnHeaderSection1.Cells.Add(Me.h_carry_over)
        Me.columnHeaderSection1.Cells.Add(Me.h_price_sales_subtotal)
        Me.columnHeaderSection1.Cells.Add(Me.h_price_advance_subtotal)
        Me.columnHeaderSection1.Cells.Add(Me.h_price_bestdiscount)
        Me.columnHeaderSection1.Cells.Add(Me.h_price_salestax)
        Me.columnHeaderSection1.Cells.Add(Me.h_present_charge)
        Me.columnHeaderSection1.Cells.Add(Me.h_present_balance)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell20)
        Me.columnHeaderSection1.Cells.Add(Me.h_submit_date)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell22)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell23)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell24)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell25)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell15)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell4)
        Me.columnHeaderSection1.Cells.Add(Me.h_price_discount)
        Me.columnHeaderSection1.Cells.Add(Me.h_payment_date)
        Me.columnHeaderSection1.Cells.Add(Me.h_account_fullname)
        Me.columnHeaderSection1.Cells.Add(Me.ColumnHeaderCell1)
        Me.columnHeaderSection1.Cells.Add(Me.h_is_registed)
        cellStyle24.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.columnHeaderSection1.DefaultCellStyle = cellStyle24
        Me.columnHeaderSection1.Height = 40
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        Me.columnHeaderSection1.Width = 1242
        '
        'h_account_code
        '
        Me.h_account_code.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_account_code.Location = New System.Drawing.Point(0, 0)
        Me.h_account_code.Name = "h_account_code"
        Me.h_account_code.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_account_code.Size = New System.Drawing.Size(81, 20)
        Me.h_account_code.SortCellName = "account_code"
        Me.h_account_code.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle25.BackColor = System.Drawing.Color.Gainsboro
        border1.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border1.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border1.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border1.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle25.Border = border1
        cellStyle25.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle25.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_account_code.Style = cellStyle25
        Me.h_account_code.TabIndex = 0
        Me.h_account_code.Value = "顧客コード"
        '
        'h_account_name
        '
        Me.h_account_name.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_account_name.Location = New System.Drawing.Point(81, 0)
        Me.h_account_name.Name = "h_account_name"
        Me.h_account_name.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_account_name.Size = New System.Drawing.Size(210, 40)
        Me.h_account_name.SortCellName = "account_fullname"
        Me.h_account_name.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle26.BackColor = System.Drawing.Color.Gainsboro
        border2.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border2.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border2.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border2.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        cellStyle26.Border = border2
        cellStyle26.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle26.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_account_name.Style = cellStyle26
        Me.h_account_name.TabIndex = 1
        Me.h_account_name.Value = "請求先"
        '
        'h_seikyuu_code
        '
        Me.h_seikyuu_code.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_seikyuu_code.Location = New System.Drawing.Point(0, 20)
        Me.h_seikyuu_code.Name = "h_seikyuu_code"
        Me.h_seikyuu_code.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.None
        Me.h_seikyuu_code.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_seikyuu_code.Size = New System.Drawing.Size(81, 20)
        Me.h_seikyuu_code.SortCellName = "seikyuu_code"
        Me.h_seikyuu_code.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle27.BackColor = System.Drawing.Color.Gainsboro
        border3.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border3.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border3.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border3.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle27.Border = border3
        cellStyle27.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle27.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_seikyuu_code.Style = cellStyle27
        Me.h_seikyuu_code.TabIndex = 2
        Me.h_seikyuu_code.Value = "請求コード"
        '
        'h_previous_balance
        '
        Me.h_previous_balance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_previous_balance.Location = New System.Drawing.Point(457, 0)
        Me.h_previous_balance.Name = "h_previous_balance"
        Me.h_previous_balance.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_previous_balance.Size = New System.Drawing.Size(80, 40)
        Me.h_previous_balance.SortCellName = "previous_balance"
        Me.h_previous_balance.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle28.BackColor = System.Drawing.Color.Gainsboro
        border4.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle28.Border = border4
        cellStyle28.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle28.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_previous_balance.Style = cellStyle28
        Me.h_previous_balance.TabIndex = 5
        Me.h_previous_balance.Value = "前回合計残高"
        '
        'columnHeaderCell6
        '
        Me.columnHeaderCell6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell6.Location = New System.Drawing.Point(537, 0)
        Me.columnHeaderCell6.Name = "columnHeaderCell6"
        Me.columnHeaderCell6.Size = New System.Drawing.Size(62, 20)
        cellStyle29.BackColor = System.Drawing.Color.Gainsboro
        border5.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border5.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border5.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border5.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle29.Border = border5
        cellStyle29.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle29.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell6.Style = cellStyle29
        Me.columnHeaderCell6.TabIndex = 6
        Me.columnHeaderCell6.Value = "現金"
        '
        'columnHeaderCell7
        '
        Me.columnHeaderCell7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell7.Location = New System.Drawing.Point(537, 20)
        Me.columnHeaderCell7.Name = "columnHeaderCell7"
        Me.columnHeaderCell7.Size = New System.Drawing.Size(62, 20)
        cellStyle30.BackColor = System.Drawing.Color.Gainsboro
        border6.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border6.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border6.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border6.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        cellStyle30.Border = border6
        cellStyle30.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle30.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell7.Style = cellStyle30
        Me.columnHeaderCell7.TabIndex = 8
        Me.columnHeaderCell7.Value = "振込"
        '
        'columnHeaderCell8
        '
        Me.columnHeaderCell8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell8.Location = New System.Drawing.Point(599, 0)
        Me.columnHeaderCell8.Name = "columnHeaderCell8"
        Me.columnHeaderCell8.Size = New System.Drawing.Size(62, 20)
        cellStyle31.BackColor = System.Drawing.Color.Gainsboro
        border7.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border7.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border7.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border7.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle31.Border = border7
        cellStyle31.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle31.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell8.Style = cellStyle31
        Me.columnHeaderCell8.TabIndex = 7
        Me.columnHeaderCell8.Value = "調整"
        '
        'columnHeaderCell9
        '
        Me.columnHeaderCell9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell9.Location = New System.Drawing.Point(599, 20)
        Me.columnHeaderCell9.Name = "columnHeaderCell9"
        Me.columnHeaderCell9.Size = New System.Drawing.Size(62, 20)
        cellStyle32.BackColor = System.Drawing.Color.Gainsboro
        border8.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border8.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border8.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border8.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        cellStyle32.Border = border8
        cellStyle32.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle32.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell9.Style = cellStyle32
        Me.columnHeaderCell9.TabIndex = 9
        Me.columnHeaderCell9.Value = "その他"
        '
        'h_receipt_total
        '
        Me.h_receipt_total.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_receipt_total.Location = New System.Drawing.Point(661, 0)
        Me.h_receipt_total.Name = "h_receipt_total"
        Me.h_receipt_total.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_receipt_total.Size = New System.Drawing.Size(70, 40)
        Me.h_receipt_total.SortCellName = "receipt_total"
        Me.h_receipt_total.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle33.BackColor = System.Drawing.Color.Gainsboro
        border9.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border9.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border9.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border9.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle33.Border = border9
        cellStyle33.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle33.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_receipt_total.Style = cellStyle33
        Me.h_receipt_total.TabIndex = 10
        Me.h_receipt_total.Value = "入金合計"
        '
        'h_carry_over
        '
        Me.h_carry_over.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_carry_over.Location = New System.Drawing.Point(731, 0)
        Me.h_carry_over.Name = "h_carry_over"
        Me.h_carry_over.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_carry_over.Size = New System.Drawing.Size(76, 40)
        Me.h_carry_over.SortCellName = "carry_over"
        Me.h_carry_over.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle34.BackColor = System.Drawing.Color.Gainsboro
        border10.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle34.Border = border10
        cellStyle34.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle34.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_carry_over.Style = cellStyle34
        Me.h_carry_over.TabIndex = 11
        Me.h_carry_over.Value = "繰越額"
        '
        'h_price_sales_subtotal
        '
        Me.h_price_sales_subtotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_price_sales_subtotal.Location = New System.Drawing.Point(807, 0)
        Me.h_price_sales_subtotal.Name = "h_price_sales_subtotal"
        Me.h_price_sales_subtotal.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_price_sales_subtotal.Size = New System.Drawing.Size(76, 40)
        Me.h_price_sales_subtotal.SortCellName = "price_sales_subtotal"
        Me.h_price_sales_subtotal.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle35.BackColor = System.Drawing.Color.Gainsboro
        border11.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle35.Border = border11
        cellStyle35.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle35.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_price_sales_subtotal.Style = cellStyle35
        Me.h_price_sales_subtotal.TabIndex = 12
        Me.h_price_sales_subtotal.Value = "当月売上額"
        '
        'h_price_advance_subtotal
        '
        Me.h_price_advance_subtotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_price_advance_subtotal.Location = New System.Drawing.Point(953, 0)
        Me.h_price_advance_subtotal.Name = "h_price_advance_subtotal"
        Me.h_price_advance_subtotal.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_price_advance_subtotal.Size = New System.Drawing.Size(72, 40)
        Me.h_price_advance_subtotal.SortCellName = "price_advance_subtotal"
        Me.h_price_advance_subtotal.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle36.BackColor = System.Drawing.Color.Gainsboro
        border12.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle36.Border = border12
        cellStyle36.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle36.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_price_advance_subtotal.Style = cellStyle36
        Me.h_price_advance_subtotal.TabIndex = 14
        Me.h_price_advance_subtotal.Value = "当月立替金"
        '
        'h_price_bestdiscount
        '
        Me.h_price_bestdiscount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_price_bestdiscount.Location = New System.Drawing.Point(1025, 20)
        Me.h_price_bestdiscount.Name = "h_price_bestdiscount"
        Me.h_price_bestdiscount.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_price_bestdiscount.Size = New System.Drawing.Size(70, 20)
        Me.h_price_bestdiscount.SortCellName = "price_bestdiscount"
        Me.h_price_bestdiscount.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle37.BackColor = System.Drawing.Color.Gainsboro
        cellStyle37.Border = border11
        cellStyle37.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle37.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_price_bestdiscount.Style = cellStyle37
        Me.h_price_bestdiscount.TabIndex = 15
        Me.h_price_bestdiscount.ToolTipText = "請求時の出精値引の金額を表示します"
        Me.h_price_bestdiscount.Value = "出精値引額"
        '
        'h_price_salestax
        '
        Me.h_price_salestax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_price_salestax.Location = New System.Drawing.Point(883, 0)
        Me.h_price_salestax.Name = "h_price_salestax"
        Me.h_price_salestax.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_price_salestax.Size = New System.Drawing.Size(70, 40)
        Me.h_price_salestax.SortCellName = "price_salestax"
        Me.h_price_salestax.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle38.BackColor = System.Drawing.Color.Gainsboro
        border13.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle38.Border = border13
        cellStyle38.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle38.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_price_salestax.Style = cellStyle38
        Me.h_price_salestax.TabIndex = 13
        Me.h_price_salestax.Value = "消費税"
        '
        'h_present_charge
        '
        Me.h_present_charge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_present_charge.Location = New System.Drawing.Point(1095, 0)
        Me.h_present_charge.Name = "h_present_charge"
        Me.h_present_charge.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_present_charge.Size = New System.Drawing.Size(71, 40)
        Me.h_present_charge.SortCellName = "present_charge"
        Me.h_present_charge.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle39.BackColor = System.Drawing.Color.Gainsboro
        border14.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle39.Border = border14
        cellStyle39.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle39.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_present_charge.Style = cellStyle39
        Me.h_present_charge.TabIndex = 16
        Me.h_present_charge.Value = "当月利用額"
        '
        'h_present_balance
        '
        Me.h_present_balance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_present_balance.Location = New System.Drawing.Point(1166, 0)
        Me.h_present_balance.Name = "h_present_balance"
        Me.h_present_balance.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_present_balance.Size = New System.Drawing.Size(76, 40)
        Me.h_present_balance.SortCellName = "present_balance"
        Me.h_present_balance.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle40.BackColor = System.Drawing.Color.Gainsboro
        border15.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle40.Border = border15
        cellStyle40.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle40.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_present_balance.Style = cellStyle40
        Me.h_present_balance.TabIndex = 17
        Me.h_present_balance.Value = "請求残高"
        '
        'columnHeaderCell20
        '
        Me.columnHeaderCell20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell20.Location = New System.Drawing.Point(1310, 0)
        Me.columnHeaderCell20.Name = "columnHeaderCell20"
        Me.columnHeaderCell20.Size = New System.Drawing.Size(40, 40)
        cellStyle41.BackColor = System.Drawing.Color.Gainsboro
        border16.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle41.Border = border16
        cellStyle41.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle41.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell20.Style = cellStyle41
        Me.columnHeaderCell20.TabIndex = 18
        Me.columnHeaderCell20.Value = "請求ID"
        Me.columnHeaderCell20.Visible = False
        '
        'h_submit_date
        '
        Me.h_submit_date.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_submit_date.Location = New System.Drawing.Point(291, 0)
        Me.h_submit_date.Name = "h_submit_date"
        Me.h_submit_date.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_submit_date.Size = New System.Drawing.Size(78, 20)
        Me.h_submit_date.SortCellName = "submit_date"
        Me.h_submit_date.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle42.BackColor = System.Drawing.Color.Gainsboro
        border17.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        border17.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border17.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border17.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle42.Border = border17
        cellStyle42.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle42.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_submit_date.Style = cellStyle42
        Me.h_submit_date.TabIndex = 3
        Me.h_submit_date.Value = "請求発行日"
        '
        'columnHeaderCell22
        '
        Me.columnHeaderCell22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell22.Location = New System.Drawing.Point(1350, 0)
        Me.columnHeaderCell22.Name = "columnHeaderCell22"
        Me.columnHeaderCell22.Size = New System.Drawing.Size(40, 40)
        cellStyle43.BackColor = System.Drawing.Color.Gainsboro
        border18.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle43.Border = border18
        cellStyle43.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle43.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell22.Style = cellStyle43
        Me.columnHeaderCell22.TabIndex = 19
        Me.columnHeaderCell22.Value = "支払予定日"
        Me.columnHeaderCell22.Visible = False
        '
        'columnHeaderCell23
        '
        Me.columnHeaderCell23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell23.Location = New System.Drawing.Point(1465, 0)
        Me.columnHeaderCell23.Name = "columnHeaderCell23"
        Me.columnHeaderCell23.Size = New System.Drawing.Size(50, 40)
        cellStyle44.BackColor = System.Drawing.Color.Gainsboro
        border19.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle44.Border = border19
        cellStyle44.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell23.Style = cellStyle44
        Me.columnHeaderCell23.TabIndex = 22
        Me.columnHeaderCell23.Value = "支払ｻｲﾄ"
        Me.columnHeaderCell23.Visible = False
        '
        'columnHeaderCell24
        '
        Me.columnHeaderCell24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell24.Location = New System.Drawing.Point(1420, 0)
        Me.columnHeaderCell24.Name = "columnHeaderCell24"
        Me.columnHeaderCell24.Size = New System.Drawing.Size(45, 40)
        cellStyle45.BackColor = System.Drawing.Color.Gainsboro
        cellStyle45.Border = border19
        cellStyle45.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell24.Style = cellStyle45
        Me.columnHeaderCell24.TabIndex = 21
        Me.columnHeaderCell24.Value = "支払日"
        Me.columnHeaderCell24.Visible = False
        '
        'columnHeaderCell25
        '
        Me.columnHeaderCell25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell25.Location = New System.Drawing.Point(1390, 0)
        Me.columnHeaderCell25.Name = "columnHeaderCell25"
        Me.columnHeaderCell25.Size = New System.Drawing.Size(30, 40)
        cellStyle46.BackColor = System.Drawing.Color.Gainsboro
        cellStyle46.Border = border19
        cellStyle46.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell25.Style = cellStyle46
        Me.columnHeaderCell25.TabIndex = 20
        Me.columnHeaderCell25.Value = "締日"
        Me.columnHeaderCell25.Visible = False
        '
        'columnHeaderCell15
        '
        Me.columnHeaderCell15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell15.Location = New System.Drawing.Point(369, 0)
        Me.columnHeaderCell15.Name = "columnHeaderCell15"
        Me.columnHeaderCell15.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell15.Size = New System.Drawing.Size(88, 40)
        Me.columnHeaderCell15.SortCellName = "begin_date"
        Me.columnHeaderCell15.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle47.BackColor = System.Drawing.Color.Gainsboro
        border20.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle47.Border = border20
        cellStyle47.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle47.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell15.Style = cellStyle47
        Me.columnHeaderCell15.TabIndex = 4
        Me.columnHeaderCell15.Value = "請求期間"
        '
        'columnHeaderCell4
        '
        Me.columnHeaderCell4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell4.Location = New System.Drawing.Point(1513, 0)
        Me.columnHeaderCell4.Name = "columnHeaderCell4"
        Me.columnHeaderCell4.Size = New System.Drawing.Size(50, 40)
        cellStyle48.BackColor = System.Drawing.Color.Gainsboro
        border21.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle48.Border = border21
        cellStyle48.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.columnHeaderCell4.Style = cellStyle48
        Me.columnHeaderCell4.TabIndex = 23
        Me.columnHeaderCell4.Value = "値引率"
        Me.columnHeaderCell4.Visible = False
        '
        'h_price_discount
        '
        Me.h_price_discount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_price_discount.Location = New System.Drawing.Point(1025, 0)
        Me.h_price_discount.Name = "h_price_discount"
        Me.h_price_discount.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_price_discount.Size = New System.Drawing.Size(70, 20)
        Me.h_price_discount.SortCellName = "price_bestdiscount"
        Me.h_price_discount.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle49.BackColor = System.Drawing.Color.Gainsboro
        border22.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle49.Border = border22
        cellStyle49.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle49.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_price_discount.Style = cellStyle49
        Me.h_price_discount.TabIndex = 24
        Me.h_price_discount.ToolTipText = "伝票ごとの値引額の合計を表示します"
        Me.h_price_discount.Value = "値引額"
        '
        'h_payment_date
        '
        Me.h_payment_date.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_payment_date.Location = New System.Drawing.Point(291, 20)
        Me.h_payment_date.Name = "h_payment_date"
        Me.h_payment_date.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.h_payment_date.Size = New System.Drawing.Size(78, 20)
        Me.h_payment_date.SortCellName = "pay_plan_date"
        Me.h_payment_date.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        cellStyle50.BackColor = System.Drawing.Color.Gainsboro
        border23.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border23.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border23.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        border23.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        cellStyle50.Border = border23
        cellStyle50.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle50.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_payment_date.Style = cellStyle50
        Me.h_payment_date.TabIndex = 25
        Me.h_payment_date.Value = "入金予定日"
        '
        'h_account_fullname
        '
        Me.h_account_fullname.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_account_fullname.Location = New System.Drawing.Point(1563, 0)
        Me.h_account_fullname.Name = "h_account_fullname"
        Me.h_account_fullname.Size = New System.Drawing.Size(50, 40)
        cellStyle51.BackColor = System.Drawing.Color.Gainsboro
        border24.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle51.Border = border24
        cellStyle51.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.h_account_fullname.Style = cellStyle51
        Me.h_account_fullname.TabIndex = 26
        Me.h_account_fullname.Value = "顧客名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フルネーム"
        Me.h_account_fullname.Visible = False
        '
        'ColumnHeaderCell1
        '
        Me.ColumnHeaderCell1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ColumnHeaderCell1.Location = New System.Drawing.Point(1613, 0)
        Me.ColumnHeaderCell1.Name = "ColumnHeaderCell1"
        Me.ColumnHeaderCell1.Size = New System.Drawing.Size(46, 40)
        cellStyle52.BackColor = System.Drawing.Color.Gainsboro
        border25.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle52.Border = border25
        cellStyle52.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.False
        Me.ColumnHeaderCell1.Style = cellStyle52
        Me.ColumnHeaderCell1.TabIndex = 27
        Me.ColumnHeaderCell1.Value = "請求顧客ID"
        Me.ColumnHeaderCell1.Visible = False
        '
        'h_is_registed
        '
        Me.h_is_registed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_is_registed.Location = New System.Drawing.Point(1659, 0)
        Me.h_is_registed.Name = "h_is_registed"
        Me.h_is_registed.Size = New System.Drawing.Size(44, 40)
        cellStyle53.BackColor = System.Drawing.Color.Gainsboro
        border26.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.None, System.Drawing.Color.DimGray)
        cellStyle53.Border = border26
        cellStyle53.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.False
        Me.h_is_registed.Style = cellStyle53
        Me.h_is_registed.TabIndex = 28
        Me.h_is_registed.Value = "発行済"
        Me.h_is_registed.Visible = False
        '
        'account_code
        '
        Me.account_code.DataField = "account_code"
        Me.account_code.Location = New System.Drawing.Point(1, 0)
        Me.account_code.Name = "account_code"
        Me.account_code.Size = New System.Drawing.Size(80, 20)
        cellStyle54.Padding = New System.Windows.Forms.Padding(1)
        cellStyle54.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.account_code.Style = cellStyle54
        Me.account_code.TabIndex = 0
        '
        'account_name
        '
        Me.account_name.DataField = "account_name"
        Me.account_name.Location = New System.Drawing.Point(81, 0)
        Me.account_name.Name = "account_name"
        Me.account_name.Size = New System.Drawing.Size(210, 20)
        cellStyle55.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.True
        cellStyle55.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        cellStyle55.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        cellStyle55.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.account_name.Style = cellStyle55
        Me.account_name.TabIndex = 1
        '
        'seikyuu_code
        '
        Me.seikyuu_code.DataField = "seikyuu_code"
        Me.seikyuu_code.Location = New System.Drawing.Point(1, 20)
        Me.seikyuu_code.Name = "seikyuu_code"
        Me.seikyuu_code.Size = New System.Drawing.Size(80, 20)
        cellStyle56.Padding = New System.Windows.Forms.Padding(1)
        cellStyle56.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.seikyuu_code.Style = cellStyle56
        Me.seikyuu_code.TabIndex = 2
        '
        'begin_date
        '
        Me.begin_date.DataField = "begin_date"
        Me.begin_date.Location = New System.Drawing.Point(369, 0)
        Me.begin_date.Name = "begin_date"
        Me.begin_date.Size = New System.Drawing.Size(88, 20)
        cellStyle57.Format = "yyyy'/'MM'/'dd"
        cellStyle57.Padding = New System.Windows.Forms.Padding(1)
        cellStyle57.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.begin_date.Style = cellStyle57
        Me.begin_date.TabIndex = 4
        '
        'end_date
        '
        Me.end_date.DataField = "end_date"
        Me.end_date.Location = New System.Drawing.Point(369, 20)
        Me.end_date.Name = "end_date"
        Me.end_date.Size = New System.Drawing.Size(88, 20)
        cellStyle58.Format = "'～ 'yyyy'/'MM'/'dd"
        cellStyle58.Padding = New System.Windows.Forms.Padding(1)
        cellStyle58.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.end_date.Style = cellStyle58
        Me.end_date.TabIndex = 5
        '
        'previous_balance
        '
        Me.previous_balance.DataField = "previous_balance"
        Me.previous_balance.Location = New System.Drawing.Point(457, 0)
        Me.previous_balance.Name = "previous_balance"
        Me.previous_balance.Size = New System.Drawing.Size(80, 40)
        cellStyle59.Format = "c"
        cellStyle59.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.previous_balance.Style = cellStyle59
        Me.previous_balance.TabIndex = 6
        '
        'receipt_cash
        '
        Me.receipt_cash.DataField = "receipt_cash"
        Me.receipt_cash.Location = New System.Drawing.Point(537, 0)
        Me.receipt_cash.Name = "receipt_cash"
        Me.receipt_cash.Size = New System.Drawing.Size(62, 20)
        cellStyle60.Format = "c"
        cellStyle60.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.receipt_cash.Style = cellStyle60
        Me.receipt_cash.TabIndex = 7
        '
        'receipt_transfer
        '
        Me.receipt_transfer.DataField = "receipt_transfer"
        Me.receipt_transfer.Location = New System.Drawing.Point(537, 20)
        Me.receipt_transfer.Name = "receipt_transfer"
        Me.receipt_transfer.Size = New System.Drawing.Size(62, 20)
        cellStyle61.Format = "c"
        cellStyle61.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.receipt_transfer.Style = cellStyle61
        Me.receipt_transfer.TabIndex = 9
        '
        'receipt_other
        '
        Me.receipt_other.DataField = "receipt_other"
        Me.receipt_other.Location = New System.Drawing.Point(599, 20)
        Me.receipt_other.Name = "receipt_other"
        Me.receipt_other.Size = New System.Drawing.Size(62, 20)
        cellStyle62.Format = "c"
        cellStyle62.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.receipt_other.Style = cellStyle62
        Me.receipt_other.TabIndex = 10
        '
        'receipt_adjustment
        '
        Me.receipt_adjustment.DataField = "receipt_adjustment"
        Me.receipt_adjustment.Location = New System.Drawing.Point(599, 0)
        Me.receipt_adjustment.Name = "receipt_adjustment"
        Me.receipt_adjustment.Size = New System.Drawing.Size(62, 20)
        cellStyle63.Format = "c"
        cellStyle63.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.receipt_adjustment.Style = cellStyle63
        Me.receipt_adjustment.TabIndex = 8
        '
        'receipt_total
        '
        Me.receipt_total.DataField = "receipt_total"
        Me.receipt_total.Location = New System.Drawing.Point(661, 0)
        Me.receipt_total.Name = "receipt_total"
        Me.receipt_total.Size = New System.Drawing.Size(70, 40)
        cellStyle64.Format = "c"
        cellStyle64.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.receipt_total.Style = cellStyle64
        Me.receipt_total.TabIndex = 11
        '
        'carry_over
        '
        Me.carry_over.DataField = "carry_over"
        Me.carry_over.Location = New System.Drawing.Point(731, 0)
        Me.carry_over.Name = "carry_over"
        Me.carry_over.Size = New System.Drawing.Size(76, 40)
        cellStyle65.Format = "c"
        cellStyle65.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.carry_over.Style = cellStyle65
        Me.carry_over.TabIndex = 12
        '
        'price_sales_subtotal
        '
        Me.price_sales_subtotal.DataField = "price_sales_subtotal"
        Me.price_sales_subtotal.Location = New System.Drawing.Point(807, 0)
        Me.price_sales_subtotal.Name = "price_sales_subtotal"
        Me.price_sales_subtotal.Size = New System.Drawing.Size(76, 40)
        cellStyle66.Format = "c"
        cellStyle66.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.price_sales_subtotal.Style = cellStyle66
        Me.price_sales_subtotal.TabIndex = 13
        '
        'price_advance_subtotal
        '
        Me.price_advance_subtotal.DataField = "price_advance_subtotal"
        Me.price_advance_subtotal.Location = New System.Drawing.Point(953, 0)
        Me.price_advance_subtotal.Name = "price_advance_subtotal"
        Me.price_advance_subtotal.Size = New System.Drawing.Size(72, 40)
        cellStyle67.Format = "c"
        cellStyle67.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.price_advance_subtotal.Style = cellStyle67
        Me.price_advance_subtotal.TabIndex = 15
        '
        'price_bestdiscount
        '
        Me.price_bestdiscount.DataField = "price_bestdiscount"
        Me.price_bestdiscount.Location = New System.Drawing.Point(1025, 20)
        Me.price_bestdiscount.Name = "price_bestdiscount"
        Me.price_bestdiscount.Size = New System.Drawing.Size(70, 20)
        cellStyle68.Format = "c"
        cellStyle68.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.price_bestdiscount.Style = cellStyle68
        Me.price_bestdiscount.TabIndex = 16
        '
        'price_salestax
        '
        Me.price_salestax.DataField = "price_salestax"
        Me.price_salestax.Location = New System.Drawing.Point(883, 0)
        Me.price_salestax.Name = "price_salestax"
        Me.price_salestax.Size = New System.Drawing.Size(70, 40)
        cellStyle69.Format = "c"
        cellStyle69.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.price_salestax.Style = cellStyle69
        Me.price_salestax.TabIndex = 14
        '
        'present_charge
        '
        Me.present_charge.DataField = "present_charge"
        Me.present_charge.Location = New System.Drawing.Point(1095, 0)
        Me.present_charge.Name = "present_charge"
        Me.present_charge.Size = New System.Drawing.Size(71, 40)
        cellStyle70.Format = "c"
        cellStyle70.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.present_charge.Style = cellStyle70
        Me.present_charge.TabIndex = 17
        '
        'present_balance
        '
        Me.present_balance.DataField = "present_balance"
        Me.present_balance.Location = New System.Drawing.Point(1166, 0)
        Me.present_balance.Name = "present_balance"
        Me.present_balance.Size = New System.Drawing.Size(76, 40)
        cellStyle71.Format = "c"
        cellStyle71.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.present_balance.Style = cellStyle71
        Me.present_balance.TabIndex = 18
        '
        'seikyuu_id
        '
        Me.seikyuu_id.DataField = "seikyuu_id"
        Me.seikyuu_id.Location = New System.Drawing.Point(1310, 0)
        Me.seikyuu_id.Name = "seikyuu_id"
        Me.seikyuu_id.Size = New System.Drawing.Size(40, 40)
        cellStyle72.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.seikyuu_id.Style = cellStyle72
        Me.seikyuu_id.TabIndex = 19
        Me.seikyuu_id.Visible = False
        '
        'submit_date
        '
        Me.submit_date.DataField = "submit_date"
        Me.submit_date.Location = New System.Drawing.Point(291, 0)
        Me.submit_date.Name = "submit_date"
        Me.submit_date.Size = New System.Drawing.Size(78, 20)
        cellStyle73.Format = "yyyy'/'MM'/'dd"
        cellStyle73.Padding = New System.Windows.Forms.Padding(1)
        cellStyle73.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.submit_date.Style = cellStyle73
        Me.submit_date.TabIndex = 3
        '
        'pay_plan_date
        '
        Me.pay_plan_date.DataField = "pay_plan_date"
        Me.pay_plan_date.Location = New System.Drawing.Point(291, 20)
        Me.pay_plan_date.Name = "pay_plan_date"
        Me.pay_plan_date.Size = New System.Drawing.Size(78, 20)
        cellStyle74.Format = "yyyy'/'MM'/'dd"
        cellStyle74.Padding = New System.Windows.Forms.Padding(1)
        cellStyle74.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.pay_plan_date.Style = cellStyle74
        Me.pay_plan_date.TabIndex = 20
        '
        'shiharai_site
        '
        Me.shiharai_site.DataField = "shiharai_site"
        Me.shiharai_site.Location = New System.Drawing.Point(1465, 0)
        Me.shiharai_site.Name = "shiharai_site"
        Me.shiharai_site.Size = New System.Drawing.Size(50, 40)
        cellStyle75.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.BottomLeft
        Me.shiharai_site.Style = cellStyle75
        Me.shiharai_site.TabIndex = 23
        Me.shiharai_site.Visible = False
        '
        'shiharai_bi
        '
        Me.shiharai_bi.DataField = "shiharai_bi"
        Me.shiharai_bi.Location = New System.Drawing.Point(1420, 0)
        Me.shiharai_bi.Name = "shiharai_bi"
        Me.shiharai_bi.Size = New System.Drawing.Size(45, 40)
        Me.shiharai_bi.TabIndex = 22
        Me.shiharai_bi.Visible = False
        '
        'shime_bi
        '
        Me.shime_bi.DataField = "shime_bi"
        Me.shime_bi.Location = New System.Drawing.Point(1390, 0)
        Me.shime_bi.Name = "shime_bi"
        Me.shime_bi.Size = New System.Drawing.Size(30, 40)
        Me.shime_bi.TabIndex = 21
        Me.shime_bi.Visible = False
        '
        'discount_rate
        '
        Me.discount_rate.DataField = "discount_rate"
        Me.discount_rate.Location = New System.Drawing.Point(1515, 0)
        Me.discount_rate.Name = "discount_rate"
        Me.discount_rate.Size = New System.Drawing.Size(48, 40)
        Me.discount_rate.TabIndex = 24
        Me.discount_rate.Visible = False
        '
        'price_discount
        '
        Me.price_discount.DataField = "price_discount"
        Me.price_discount.Location = New System.Drawing.Point(1025, 0)
        Me.price_discount.Name = "price_discount"
        Me.price_discount.Size = New System.Drawing.Size(70, 20)
        cellStyle76.Format = "c"
        cellStyle76.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.price_discount.Style = cellStyle76
        Me.price_discount.TabIndex = 25
        '
        'account_branch
        '
        Me.account_branch.DataField = "account_branch"
        Me.account_branch.Location = New System.Drawing.Point(81, 20)
        Me.account_branch.Name = "account_branch"
        Me.account_branch.Size = New System.Drawing.Size(210, 20)
        cellStyle77.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.True
        cellStyle77.Padding = New System.Windows.Forms.Padding(16, 0, 2, 0)
        cellStyle77.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        cellStyle77.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.True
        Me.account_branch.Style = cellStyle77
        Me.account_branch.TabIndex = 26
        '
        'account_fullname
        '
        Me.account_fullname.DataField = "account_fullname"
        Me.account_fullname.Location = New System.Drawing.Point(1563, 0)
        Me.account_fullname.Name = "account_fullname"
        Me.account_fullname.Size = New System.Drawing.Size(48, 40)
        Me.account_fullname.TabIndex = 27
        Me.account_fullname.Visible = False
        '
        'kokyaku_id
        '
        Me.kokyaku_id.DataField = "kokyaku_id"
        Me.kokyaku_id.Location = New System.Drawing.Point(1611, 0)
        Me.kokyaku_id.Name = "kokyaku_id"
        Me.kokyaku_id.Size = New System.Drawing.Size(48, 40)
        Me.kokyaku_id.TabIndex = 28
        Me.kokyaku_id.Visible = False
        '
        'is_registed
        '
        Me.is_registed.DataField = "is_registed"
        Me.is_registed.Location = New System.Drawing.Point(1659, 0)
        Me.is_registed.Name = "is_registed"
        Me.is_registed.Size = New System.Drawing.Size(44, 40)
        Me.is_registed.TabIndex = 29
        Me.is_registed.Visible = False
        '
        'BillHistoryTemplate
        '
        Me.ColumnFooters.AddRange(New GrapeCity.Win.MultiRow.ColumnFooterSection() {Me.columnFooterSection1})
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Height = 119
        Me.Width = 1242

    End Sub

    Friend WithEvents receipt_other As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents receipt_adjustment As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents receipt_total As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents carry_over As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents price_sales_subtotal As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents price_advance_subtotal As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents price_bestdiscount As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents price_salestax As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents present_charge As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents present_balance As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents seikyuu_id As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents shiharai_site As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents shiharai_bi As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents shime_bi As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents discount_rate As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents columnFooterSection1 As GrapeCity.Win.MultiRow.ColumnFooterSection
    Friend WithEvents f_present_balance As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_sum As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_previous_balance As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_receipt_cash As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_receipt_transfer As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_receipt_other As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_receipt_adjustment As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_receipt_total As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_carry_over As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_price_sales_subtotal As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_price_advance_subtotal As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_price_salestax As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents f_present_charge As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents h_account_code As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_account_name As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_seikyuu_code As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_previous_balance As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell6 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell7 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell8 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell9 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_receipt_total As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_carry_over As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_price_sales_subtotal As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_price_advance_subtotal As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_price_salestax As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_present_charge As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_present_balance As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell20 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_submit_date As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell22 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell23 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell24 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell25 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell15 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell4 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Dim WithEvents f_count As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents price_discount As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents h_price_discount As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Dim WithEvents f_price_bestdiscount As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents f_price_discount As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents h_price_bestdiscount As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_payment_date As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Dim WithEvents submit_date As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents pay_plan_date As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents account_code As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents account_name As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents seikyuu_code As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents begin_date As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents end_date As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents previous_balance As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents receipt_cash As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents receipt_transfer As GrapeCity.Win.MultiRow.TextBoxCell
    Dim WithEvents account_branch As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents account_fullname As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents h_account_fullname As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents kokyaku_id As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents ColumnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents is_registed As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents h_is_registed As GrapeCity.Win.MultiRow.ColumnHeaderCell

End Class
