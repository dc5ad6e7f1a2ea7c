<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class DriverBillHistoryReport
    Inherits GrapeCity.ActiveReports.SectionReport
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPeriodValue As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents riSubmitDate As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents lblCreated As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSubmitDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblRiderName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblExtraCharge1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblExtraCharge2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblExtraCharge3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblExtraCharge4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAllowance1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAllowance2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSubtotal As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSalesTax As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDiscount As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAdjustment As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents riPage As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents txtContractBase As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSalesTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAgreedValue As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtExtraCharge1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtExtraCharge3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtExtraCharge2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtExtraCharge4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAllowance1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSubTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAllowance2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDiscount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSalesTax As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAdjustment As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents LineDetail As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents txtAccountCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtRiderName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblCharge As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblPeriodString As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents LineHeader As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents SumHeader As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents SumFooter As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents txtFSum As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents LineFooter As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineCondition1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineCondition2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lblAgreedValue As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSalesTotal As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblContractBase As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtFContractBase As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFSalesTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFAgreedValue As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFExtraCharge1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFExtraCharge3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFExtraCharge2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFExtraCharge4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFAllowance1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFSubTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFAllowance2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFDiscount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox12 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFAdjustment As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblMemo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtMemo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblAreedDiscount As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtAgreedDiscount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtFAgreedDiscount As GrapeCity.ActiveReports.SectionReportModel.TextBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not m_dt Is Nothing Then
            m_dt.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DriverBillHistoryReport))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.lblMemo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPeriodValue = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.riSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblCreated = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblRiderName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblExtraCharge1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblExtraCharge2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblExtraCharge3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblExtraCharge4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAllowance1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAllowance2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSubtotal = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSalesTax = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDiscount = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAdjustment = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.riPage = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblCharge = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPeriodString = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.LineHeader = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineCondition1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineCondition2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lblAgreedValue = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSalesTotal = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblContractBase = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAreedDiscount = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.txtMemo = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAgreedDiscount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtContractBase = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSalesTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAgreedValue = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtExtraCharge1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtExtraCharge3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtExtraCharge2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtExtraCharge4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAllowance1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSubTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAllowance2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDiscount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSalesTax = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAdjustment = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAccountCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtRiderName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.LineDetail = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.SumHeader = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.SumFooter = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.txtFSum = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFContractBase = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFSalesTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFAgreedValue = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFExtraCharge1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFExtraCharge3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFExtraCharge2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFExtraCharge4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFAllowance1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFSubTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFAllowance2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFDiscount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox12 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFAdjustment = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.LineFooter = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.txtFAgreedDiscount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        CType(Me.lblMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPeriodValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCreated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblRiderName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtraCharge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtraCharge2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtraCharge3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtraCharge4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAllowance1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAllowance2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubtotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSalesTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPeriodString, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAgreedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSalesTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblContractBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAreedDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgreedDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContractBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalesTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgreedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtraCharge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtraCharge3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtraCharge2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtraCharge4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAllowance1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAllowance2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalesTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRiderName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFContractBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFSalesTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFAgreedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFExtraCharge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFExtraCharge3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFExtraCharge2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFExtraCharge4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFAllowance1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFSubTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFAllowance2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFAgreedDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblMemo, Me.lblTitle, Me.lblPeriodValue, Me.riSubmitDate, Me.lblCreated, Me.lblSubmitDate, Me.lblRiderName, Me.lblExtraCharge1, Me.lblExtraCharge2, Me.lblExtraCharge3, Me.lblExtraCharge4, Me.lblAllowance1, Me.lblAllowance2, Me.lblSubtotal, Me.lblSalesTax, Me.lblDiscount, Me.lblAdjustment, Me.riPage, Me.lblCharge, Me.lblPeriodString, Me.LineHeader, Me.LineCondition1, Me.LineCondition2, Me.lblAgreedValue, Me.lblSalesTotal, Me.lblContractBase, Me.lblAreedDiscount})
        Me.PageHeader.Height = 1.181103!
        Me.PageHeader.Name = "PageHeader"
        '
        'lblMemo
        '
        Me.lblMemo.Height = 0.1574804!
        Me.lblMemo.HyperLink = Nothing
        Me.lblMemo.Left = 10.45276!
        Me.lblMemo.MultiLine = False
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 0, 0)
        Me.lblMemo.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: le" & _
    "ft; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblMemo.Text = "備考"
        Me.lblMemo.Top = 1.023622!
        Me.lblMemo.Width = 0.3937005!
        '
        'lblTitle
        '
        Me.lblTitle.CharacterSpacing = 3.0!
        Me.lblTitle.Height = 0.2362205!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 4.488189!
        Me.lblTitle.MultiLine = False
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 15.75pt; font-weight: bold; text-align: cen" & _
    "ter; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblTitle.Text = "請求履歴一覧"
        Me.lblTitle.Top = 0.2362205!
        Me.lblTitle.Width = 2.677165!
        '
        'lblPeriodValue
        '
        Me.lblPeriodValue.Height = 0.1574803!
        Me.lblPeriodValue.HyperLink = Nothing
        Me.lblPeriodValue.Left = 0.7480316!
        Me.lblPeriodValue.MultiLine = False
        Me.lblPeriodValue.Name = "lblPeriodValue"
        Me.lblPeriodValue.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; te" & _
    "xt-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblPeriodValue.Text = "2000/12/28 ～ 2000/12/28"
        Me.lblPeriodValue.Top = 0.472441!
        Me.lblPeriodValue.Width = 1.574803!
        '
        'riSubmitDate
        '
        Me.riSubmitDate.CanGrow = False
        Me.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd  HH:mm}"
        Me.riSubmitDate.Height = 0.1574803!
        Me.riSubmitDate.Left = 0.7480316!
        Me.riSubmitDate.MultiLine = False
        Me.riSubmitDate.Name = "riSubmitDate"
        Me.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; vertical-al" & _
    "ign: middle; white-space: nowrap; ddo-char-set: 1"
        Me.riSubmitDate.Top = 0.2755906!
        Me.riSubmitDate.Width = 1.141732!
        '
        'lblCreated
        '
        Me.lblCreated.Height = 0.1574803!
        Me.lblCreated.HyperLink = Nothing
        Me.lblCreated.Left = 0.03937008!
        Me.lblCreated.MultiLine = False
        Me.lblCreated.Name = "lblCreated"
        Me.lblCreated.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; te" & _
    "xt-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblCreated.Text = "作成日時："
        Me.lblCreated.Top = 0.2755906!
        Me.lblCreated.Width = 0.6692913!
        '
        'lblSubmitDate
        '
        Me.lblSubmitDate.Height = 0.1574803!
        Me.lblSubmitDate.HyperLink = Nothing
        Me.lblSubmitDate.Left = 0.03937008!
        Me.lblSubmitDate.MultiLine = False
        Me.lblSubmitDate.Name = "lblSubmitDate"
        Me.lblSubmitDate.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; font-weight: normal; text-align: left; " & _
    "text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblSubmitDate.Text = "発行日"
        Me.lblSubmitDate.Top = 1.023622!
        Me.lblSubmitDate.Width = 0.7086614!
        '
        'lblRiderName
        '
        Me.lblRiderName.Height = 0.1574804!
        Me.lblRiderName.HyperLink = Nothing
        Me.lblRiderName.Left = 0.7480316!
        Me.lblRiderName.MultiLine = False
        Me.lblRiderName.Name = "lblRiderName"
        Me.lblRiderName.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; font-weight: normal; text-align: left; " & _
    "text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblRiderName.Text = "名"
        Me.lblRiderName.Top = 1.023622!
        Me.lblRiderName.Width = 0.9448819!
        '
        'lblExtraCharge1
        '
        Me.lblExtraCharge1.Height = 0.2755905!
        Me.lblExtraCharge1.HyperLink = Nothing
        Me.lblExtraCharge1.Left = 4.291339!
        Me.lblExtraCharge1.Name = "lblExtraCharge1"
        Me.lblExtraCharge1.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: inherit; ddo-wrap-" & _
    "mode: inherit"
        Me.lblExtraCharge1.Text = "その他１" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "合計"
        Me.lblExtraCharge1.Top = 0.9055119!
        Me.lblExtraCharge1.Width = 0.492126!
        '
        'lblExtraCharge2
        '
        Me.lblExtraCharge2.Height = 0.2755905!
        Me.lblExtraCharge2.HyperLink = Nothing
        Me.lblExtraCharge2.Left = 4.822835!
        Me.lblExtraCharge2.Name = "lblExtraCharge2"
        Me.lblExtraCharge2.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: inherit; ddo-wrap-" & _
    "mode: inherit"
        Me.lblExtraCharge2.Text = "その他２" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "合計"
        Me.lblExtraCharge2.Top = 0.9055118!
        Me.lblExtraCharge2.Width = 0.492126!
        '
        'lblExtraCharge3
        '
        Me.lblExtraCharge3.Height = 0.2755905!
        Me.lblExtraCharge3.HyperLink = Nothing
        Me.lblExtraCharge3.Left = 5.314961!
        Me.lblExtraCharge3.Name = "lblExtraCharge3"
        Me.lblExtraCharge3.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: inherit; ddo-wrap-" & _
    "mode: inherit"
        Me.lblExtraCharge3.Text = "その他３" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "合計"
        Me.lblExtraCharge3.Top = 0.9055118!
        Me.lblExtraCharge3.Width = 0.492126!
        '
        'lblExtraCharge4
        '
        Me.lblExtraCharge4.Height = 0.2755905!
        Me.lblExtraCharge4.HyperLink = Nothing
        Me.lblExtraCharge4.Left = 5.807087!
        Me.lblExtraCharge4.Name = "lblExtraCharge4"
        Me.lblExtraCharge4.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: inherit; ddo-wrap-" & _
    "mode: inherit"
        Me.lblExtraCharge4.Text = "その他４" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "合計"
        Me.lblExtraCharge4.Top = 0.9055118!
        Me.lblExtraCharge4.Width = 0.492126!
        '
        'lblAllowance1
        '
        Me.lblAllowance1.Height = 0.2755905!
        Me.lblAllowance1.HyperLink = Nothing
        Me.lblAllowance1.Left = 6.299213!
        Me.lblAllowance1.Name = "lblAllowance1"
        Me.lblAllowance1.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: inherit; ddo-wrap-" & _
    "mode: inherit"
        Me.lblAllowance1.Text = "追加手当1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "合計"
        Me.lblAllowance1.Top = 0.9055119!
        Me.lblAllowance1.Width = 0.5511813!
        '
        'lblAllowance2
        '
        Me.lblAllowance2.Height = 0.2755905!
        Me.lblAllowance2.HyperLink = Nothing
        Me.lblAllowance2.Left = 6.850394!
        Me.lblAllowance2.Name = "lblAllowance2"
        Me.lblAllowance2.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: inherit; ddo-wrap-" & _
    "mode: inherit"
        Me.lblAllowance2.Text = "追加手当2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "合計"
        Me.lblAllowance2.Top = 0.9055119!
        Me.lblAllowance2.Width = 0.5511813!
        '
        'lblSubtotal
        '
        Me.lblSubtotal.Height = 0.1574803!
        Me.lblSubtotal.HyperLink = Nothing
        Me.lblSubtotal.Left = 7.401575!
        Me.lblSubtotal.MultiLine = False
        Me.lblSubtotal.Name = "lblSubtotal"
        Me.lblSubtotal.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right;" & _
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblSubtotal.Text = "小計"
        Me.lblSubtotal.Top = 1.023622!
        Me.lblSubtotal.Width = 0.7086614!
        '
        'lblSalesTax
        '
        Me.lblSalesTax.Height = 0.1574803!
        Me.lblSalesTax.HyperLink = Nothing
        Me.lblSalesTax.Left = 8.110237!
        Me.lblSalesTax.MultiLine = False
        Me.lblSalesTax.Name = "lblSalesTax"
        Me.lblSalesTax.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right;" & _
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblSalesTax.Text = "消費税"
        Me.lblSalesTax.Top = 1.023622!
        Me.lblSalesTax.Width = 0.5511811!
        '
        'lblDiscount
        '
        Me.lblDiscount.Height = 0.1574803!
        Me.lblDiscount.HyperLink = Nothing
        Me.lblDiscount.Left = 8.661417!
        Me.lblDiscount.MultiLine = False
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right;" & _
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblDiscount.Text = "値引合計"
        Me.lblDiscount.Top = 1.023622!
        Me.lblDiscount.Width = 0.5905514!
        '
        'lblAdjustment
        '
        Me.lblAdjustment.Height = 0.1574803!
        Me.lblAdjustment.HyperLink = Nothing
        Me.lblAdjustment.Left = 9.251968!
        Me.lblAdjustment.MultiLine = False
        Me.lblAdjustment.Name = "lblAdjustment"
        Me.lblAdjustment.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right;" & _
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblAdjustment.Text = "調整額"
        Me.lblAdjustment.Top = 1.023622!
        Me.lblAdjustment.Width = 0.5511811!
        '
        'riPage
        '
        Me.riPage.CanGrow = False
        Me.riPage.FormatString = "{PageNumber} / {PageCount}"
        Me.riPage.Height = 0.1968504!
        Me.riPage.Left = 10.23622!
        Me.riPage.MultiLine = False
        Me.riPage.Name = "riPage"
        Me.riPage.Style = "color: Black; font-size: 9.75pt; text-align: right; vertical-align: middle; white-sp" & _
    "ace: nowrap"
        Me.riPage.Top = 0.2755906!
        Me.riPage.Width = 0.7480314!
        '
        'lblCharge
        '
        Me.lblCharge.Height = 0.1574803!
        Me.lblCharge.HyperLink = Nothing
        Me.lblCharge.Left = 9.80315!
        Me.lblCharge.MultiLine = False
        Me.lblCharge.Name = "lblCharge"
        Me.lblCharge.Style = "font-family: MS UI Gothic; font-size: 8.25pt; font-weight: normal; text-align: right;" & _
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblCharge.Text = "請求金額"
        Me.lblCharge.Top = 1.023622!
        Me.lblCharge.Width = 0.6496063!
        '
        'lblPeriodString
        '
        Me.lblPeriodString.Height = 0.1574803!
        Me.lblPeriodString.HyperLink = Nothing
        Me.lblPeriodString.Left = 0.03937008!
        Me.lblPeriodString.MultiLine = False
        Me.lblPeriodString.Name = "lblPeriodString"
        Me.lblPeriodString.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; te" & _
    "xt-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblPeriodString.Text = "対象期間："
        Me.lblPeriodString.Top = 0.472441!
        Me.lblPeriodString.Width = 0.6692913!
        '
        'LineHeader
        '
        Me.LineHeader.Height = 0.0!
        Me.LineHeader.Left = 0.03937008!
        Me.LineHeader.LineWeight = 1.0!
        Me.LineHeader.Name = "LineHeader"
        Me.LineHeader.Top = 1.181102!
        Me.LineHeader.Width = 11.29921!
        Me.LineHeader.X1 = 0.03937008!
        Me.LineHeader.X2 = 11.33858!
        Me.LineHeader.Y1 = 1.181102!
        Me.LineHeader.Y2 = 1.181102!
        '
        'LineCondition1
        '
        Me.LineCondition1.Height = 0.0!
        Me.LineCondition1.Left = 0.1181102!
        Me.LineCondition1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.LineCondition1.LineWeight = 1.0!
        Me.LineCondition1.Name = "LineCondition1"
        Me.LineCondition1.Top = 0.4330709!
        Me.LineCondition1.Width = 2.204725!
        Me.LineCondition1.X1 = 0.1181102!
        Me.LineCondition1.X2 = 2.322835!
        Me.LineCondition1.Y1 = 0.4330709!
        Me.LineCondition1.Y2 = 0.4330709!
        '
        'LineCondition2
        '
        Me.LineCondition2.Height = 0.0!
        Me.LineCondition2.Left = 0.1181102!
        Me.LineCondition2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.LineCondition2.LineWeight = 1.0!
        Me.LineCondition2.Name = "LineCondition2"
        Me.LineCondition2.Top = 0.6299213!
        Me.LineCondition2.Width = 2.204725!
        Me.LineCondition2.X1 = 0.1181102!
        Me.LineCondition2.X2 = 2.322835!
        Me.LineCondition2.Y1 = 0.6299213!
        Me.LineCondition2.Y2 = 0.6299213!
        '
        'lblAgreedValue
        '
        Me.lblAgreedValue.Height = 0.1574803!
        Me.lblAgreedValue.HyperLink = Nothing
        Me.lblAgreedValue.Left = 2.992126!
        Me.lblAgreedValue.MultiLine = False
        Me.lblAgreedValue.Name = "lblAgreedValue"
        Me.lblAgreedValue.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblAgreedValue.Text = "請負額小計"
        Me.lblAgreedValue.Top = 1.023622!
        Me.lblAgreedValue.Width = 0.6496063!
        '
        'lblSalesTotal
        '
        Me.lblSalesTotal.Height = 0.1574803!
        Me.lblSalesTotal.HyperLink = Nothing
        Me.lblSalesTotal.Left = 2.34252!
        Me.lblSalesTotal.MultiLine = False
        Me.lblSalesTotal.Name = "lblSalesTotal"
        Me.lblSalesTotal.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblSalesTotal.Text = "売上合計"
        Me.lblSalesTotal.Top = 1.023622!
        Me.lblSalesTotal.Width = 0.6496063!
        '
        'lblContractBase
        '
        Me.lblContractBase.Height = 0.1574804!
        Me.lblContractBase.HyperLink = Nothing
        Me.lblContractBase.Left = 1.692914!
        Me.lblContractBase.MultiLine = False
        Me.lblContractBase.Name = "lblContractBase"
        Me.lblContractBase.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblContractBase.Text = "基本請負額"
        Me.lblContractBase.Top = 1.023622!
        Me.lblContractBase.Width = 0.6496063!
        '
        'lblAreedDiscount
        '
        Me.lblAreedDiscount.Height = 0.1574803!
        Me.lblAreedDiscount.HyperLink = Nothing
        Me.lblAreedDiscount.Left = 3.641732!
        Me.lblAreedDiscount.MultiLine = False
        Me.lblAreedDiscount.Name = "lblAreedDiscount"
        Me.lblAreedDiscount.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; font-weight: normal; text-align: right" & _
    "; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblAreedDiscount.Text = "請負額値引"
        Me.lblAreedDiscount.Top = 1.023622!
        Me.lblAreedDiscount.Width = 0.6496063!
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtMemo, Me.txtAgreedDiscount, Me.txtContractBase, Me.txtSalesTotal, Me.txtAgreedValue, Me.txtExtraCharge1, Me.txtExtraCharge3, Me.txtExtraCharge2, Me.txtExtraCharge4, Me.txtAllowance1, Me.txtSubTotal, Me.txtAllowance2, Me.txtDiscount, Me.txtSalesTax, Me.txtAdjustment, Me.txtAccountCode, Me.txtRiderName, Me.txtCharge, Me.LineDetail})
        Me.Detail.Height = 0.2362206!
        Me.Detail.Name = "Detail"
        '
        'txtMemo
        '
        Me.txtMemo.CanGrow = False
        Me.txtMemo.DataField = "memo"
        Me.txtMemo.Height = 0.1574803!
        Me.txtMemo.Left = 10.45276!
        Me.txtMemo.MultiLine = False
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.OutputFormat = resources.GetString("txtMemo.OutputFormat")
        Me.txtMemo.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 0, 0)
        Me.txtMemo.Style = "font-family: ＭＳ Ｐ明朝; font-size: 7.5pt; text-align: left; vertical-align: top; white-s" & _
    "pace: nowrap; ddo-char-set: 1"
        Me.txtMemo.Text = "txtMemo"
        Me.txtMemo.Top = 0.07874028!
        Me.txtMemo.Width = 0.8314959!
        '
        'txtAgreedDiscount
        '
        Me.txtAgreedDiscount.CanGrow = False
        Me.txtAgreedDiscount.DataField = "agreed_discount"
        Me.txtAgreedDiscount.Height = 0.1574803!
        Me.txtAgreedDiscount.Left = 3.641732!
        Me.txtAgreedDiscount.MultiLine = False
        Me.txtAgreedDiscount.Name = "txtAgreedDiscount"
        Me.txtAgreedDiscount.OutputFormat = resources.GetString("txtAgreedDiscount.OutputFormat")
        Me.txtAgreedDiscount.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtAgreedDiscount.Text = "10,000"
        Me.txtAgreedDiscount.Top = 0.07874016!
        Me.txtAgreedDiscount.Width = 0.6496062!
        '
        'txtContractBase
        '
        Me.txtContractBase.CanGrow = False
        Me.txtContractBase.DataField = "contract_base"
        Me.txtContractBase.Height = 0.1574803!
        Me.txtContractBase.Left = 1.692914!
        Me.txtContractBase.MultiLine = False
        Me.txtContractBase.Name = "txtContractBase"
        Me.txtContractBase.OutputFormat = resources.GetString("txtContractBase.OutputFormat")
        Me.txtContractBase.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtContractBase.Text = "10,000"
        Me.txtContractBase.Top = 0.07874016!
        Me.txtContractBase.Width = 0.6496063!
        '
        'txtSalesTotal
        '
        Me.txtSalesTotal.CanGrow = False
        Me.txtSalesTotal.DataField = "subtotal_price"
        Me.txtSalesTotal.Height = 0.1574803!
        Me.txtSalesTotal.Left = 2.34252!
        Me.txtSalesTotal.MultiLine = False
        Me.txtSalesTotal.Name = "txtSalesTotal"
        Me.txtSalesTotal.OutputFormat = resources.GetString("txtSalesTotal.OutputFormat")
        Me.txtSalesTotal.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtSalesTotal.Text = "10,000"
        Me.txtSalesTotal.Top = 0.07874016!
        Me.txtSalesTotal.Width = 0.6496063!
        '
        'txtAgreedValue
        '
        Me.txtAgreedValue.CanGrow = False
        Me.txtAgreedValue.DataField = "agreed_value"
        Me.txtAgreedValue.Height = 0.1574803!
        Me.txtAgreedValue.Left = 2.992126!
        Me.txtAgreedValue.MultiLine = False
        Me.txtAgreedValue.Name = "txtAgreedValue"
        Me.txtAgreedValue.OutputFormat = resources.GetString("txtAgreedValue.OutputFormat")
        Me.txtAgreedValue.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtAgreedValue.Text = "10,000"
        Me.txtAgreedValue.Top = 0.07874016!
        Me.txtAgreedValue.Width = 0.6496063!
        '
        'txtExtraCharge1
        '
        Me.txtExtraCharge1.CanGrow = False
        Me.txtExtraCharge1.DataField = "extra_charge1"
        Me.txtExtraCharge1.Height = 0.1574803!
        Me.txtExtraCharge1.Left = 4.291339!
        Me.txtExtraCharge1.MultiLine = False
        Me.txtExtraCharge1.Name = "txtExtraCharge1"
        Me.txtExtraCharge1.OutputFormat = resources.GetString("txtExtraCharge1.OutputFormat")
        Me.txtExtraCharge1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtExtraCharge1.Text = "10,000"
        Me.txtExtraCharge1.Top = 0.07874016!
        Me.txtExtraCharge1.Width = 0.492126!
        '
        'txtExtraCharge3
        '
        Me.txtExtraCharge3.CanGrow = False
        Me.txtExtraCharge3.DataField = "extra_charge3"
        Me.txtExtraCharge3.Height = 0.1574803!
        Me.txtExtraCharge3.Left = 5.314961!
        Me.txtExtraCharge3.MultiLine = False
        Me.txtExtraCharge3.Name = "txtExtraCharge3"
        Me.txtExtraCharge3.OutputFormat = resources.GetString("txtExtraCharge3.OutputFormat")
        Me.txtExtraCharge3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtExtraCharge3.Text = "10,000"
        Me.txtExtraCharge3.Top = 0.07874016!
        Me.txtExtraCharge3.Width = 0.492126!
        '
        'txtExtraCharge2
        '
        Me.txtExtraCharge2.CanGrow = False
        Me.txtExtraCharge2.DataField = "extra_charge2"
        Me.txtExtraCharge2.Height = 0.1574803!
        Me.txtExtraCharge2.Left = 4.822835!
        Me.txtExtraCharge2.MultiLine = False
        Me.txtExtraCharge2.Name = "txtExtraCharge2"
        Me.txtExtraCharge2.OutputFormat = resources.GetString("txtExtraCharge2.OutputFormat")
        Me.txtExtraCharge2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtExtraCharge2.Text = "10,000"
        Me.txtExtraCharge2.Top = 0.07874016!
        Me.txtExtraCharge2.Width = 0.492126!
        '
        'txtExtraCharge4
        '
        Me.txtExtraCharge4.CanGrow = False
        Me.txtExtraCharge4.DataField = "extra_charge4"
        Me.txtExtraCharge4.Height = 0.1574803!
        Me.txtExtraCharge4.Left = 5.807087!
        Me.txtExtraCharge4.MultiLine = False
        Me.txtExtraCharge4.Name = "txtExtraCharge4"
        Me.txtExtraCharge4.OutputFormat = resources.GetString("txtExtraCharge4.OutputFormat")
        Me.txtExtraCharge4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtExtraCharge4.Text = "10,000"
        Me.txtExtraCharge4.Top = 0.07874016!
        Me.txtExtraCharge4.Width = 0.492126!
        '
        'txtAllowance1
        '
        Me.txtAllowance1.CanGrow = False
        Me.txtAllowance1.DataField = "allowance1"
        Me.txtAllowance1.Height = 0.1574803!
        Me.txtAllowance1.Left = 6.299213!
        Me.txtAllowance1.MultiLine = False
        Me.txtAllowance1.Name = "txtAllowance1"
        Me.txtAllowance1.OutputFormat = resources.GetString("txtAllowance1.OutputFormat")
        Me.txtAllowance1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtAllowance1.Text = "10,000"
        Me.txtAllowance1.Top = 0.07874016!
        Me.txtAllowance1.Width = 0.5511811!
        '
        'txtSubTotal
        '
        Me.txtSubTotal.CanGrow = False
        Me.txtSubTotal.DataField = "subtotal"
        Me.txtSubTotal.Height = 0.1574803!
        Me.txtSubTotal.Left = 7.401575!
        Me.txtSubTotal.MultiLine = False
        Me.txtSubTotal.Name = "txtSubTotal"
        Me.txtSubTotal.OutputFormat = resources.GetString("txtSubTotal.OutputFormat")
        Me.txtSubTotal.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtSubTotal.Text = "10,000"
        Me.txtSubTotal.Top = 0.07874016!
        Me.txtSubTotal.Width = 0.7086614!
        '
        'txtAllowance2
        '
        Me.txtAllowance2.CanGrow = False
        Me.txtAllowance2.DataField = "allowance2"
        Me.txtAllowance2.Height = 0.1574803!
        Me.txtAllowance2.Left = 6.850394!
        Me.txtAllowance2.MultiLine = False
        Me.txtAllowance2.Name = "txtAllowance2"
        Me.txtAllowance2.OutputFormat = resources.GetString("txtAllowance2.OutputFormat")
        Me.txtAllowance2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtAllowance2.Text = "10,000"
        Me.txtAllowance2.Top = 0.07874016!
        Me.txtAllowance2.Width = 0.5511811!
        '
        'txtDiscount
        '
        Me.txtDiscount.CanGrow = False
        Me.txtDiscount.DataField = "discount"
        Me.txtDiscount.Height = 0.1574803!
        Me.txtDiscount.Left = 8.661417!
        Me.txtDiscount.MultiLine = False
        Me.txtDiscount.Name = "txtDiscount"
        Me.txtDiscount.OutputFormat = resources.GetString("txtDiscount.OutputFormat")
        Me.txtDiscount.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtDiscount.Text = "10,000"
        Me.txtDiscount.Top = 0.07874016!
        Me.txtDiscount.Width = 0.5905514!
        '
        'txtSalesTax
        '
        Me.txtSalesTax.CanGrow = False
        Me.txtSalesTax.DataField = "sales_tax"
        Me.txtSalesTax.Height = 0.1574803!
        Me.txtSalesTax.Left = 8.110237!
        Me.txtSalesTax.MultiLine = False
        Me.txtSalesTax.Name = "txtSalesTax"
        Me.txtSalesTax.OutputFormat = resources.GetString("txtSalesTax.OutputFormat")
        Me.txtSalesTax.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtSalesTax.Text = "10,000"
        Me.txtSalesTax.Top = 0.07874016!
        Me.txtSalesTax.Width = 0.5511811!
        '
        'txtAdjustment
        '
        Me.txtAdjustment.CanGrow = False
        Me.txtAdjustment.DataField = "adjustment"
        Me.txtAdjustment.Height = 0.1574803!
        Me.txtAdjustment.Left = 9.251968!
        Me.txtAdjustment.MultiLine = False
        Me.txtAdjustment.Name = "txtAdjustment"
        Me.txtAdjustment.OutputFormat = resources.GetString("txtAdjustment.OutputFormat")
        Me.txtAdjustment.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtAdjustment.Text = "10,000"
        Me.txtAdjustment.Top = 0.07874016!
        Me.txtAdjustment.Width = 0.5511811!
        '
        'txtAccountCode
        '
        Me.txtAccountCode.CanGrow = False
        Me.txtAccountCode.DataField = "submit_date"
        Me.txtAccountCode.Height = 0.1574803!
        Me.txtAccountCode.Left = 0.03937008!
        Me.txtAccountCode.MultiLine = False
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.OutputFormat = resources.GetString("txtAccountCode.OutputFormat")
        Me.txtAccountCode.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtAccountCode.Text = "txtSubmitDate"
        Me.txtAccountCode.Top = 0.07874028!
        Me.txtAccountCode.Width = 0.7086614!
        '
        'txtRiderName
        '
        Me.txtRiderName.CanGrow = False
        Me.txtRiderName.DataField = "rider_mei"
        Me.txtRiderName.Height = 0.1574803!
        Me.txtRiderName.Left = 0.7480316!
        Me.txtRiderName.MultiLine = False
        Me.txtRiderName.Name = "txtRiderName"
        Me.txtRiderName.OutputFormat = resources.GetString("txtRiderName.OutputFormat")
        Me.txtRiderName.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtRiderName.Text = "txtRiderName"
        Me.txtRiderName.Top = 0.07874016!
        Me.txtRiderName.Width = 0.9448819!
        '
        'txtCharge
        '
        Me.txtCharge.CanGrow = False
        Me.txtCharge.DataField = "charge"
        Me.txtCharge.Height = 0.1574803!
        Me.txtCharge.Left = 9.80315!
        Me.txtCharge.MultiLine = False
        Me.txtCharge.Name = "txtCharge"
        Me.txtCharge.OutputFormat = resources.GetString("txtCharge.OutputFormat")
        Me.txtCharge.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtCharge.Text = "10,000"
        Me.txtCharge.Top = 0.07874016!
        Me.txtCharge.Width = 0.6496063!
        '
        'LineDetail
        '
        Me.LineDetail.Height = 0.0!
        Me.LineDetail.Left = 0.03937008!
        Me.LineDetail.LineWeight = 1.0!
        Me.LineDetail.Name = "LineDetail"
        Me.LineDetail.Top = 0.2362205!
        Me.LineDetail.Width = 11.29921!
        Me.LineDetail.X1 = 0.03937008!
        Me.LineDetail.X2 = 11.33858!
        Me.LineDetail.Y1 = 0.2362205!
        Me.LineDetail.Y2 = 0.2362205!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.5905512!
        Me.PageFooter.Name = "PageFooter"
        '
        'SumHeader
        '
        Me.SumHeader.Height = 0.0!
        Me.SumHeader.Name = "SumHeader"
        Me.SumHeader.Visible = False
        '
        'SumFooter
        '
        Me.SumFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtFSum, Me.txtFContractBase, Me.txtFSalesTotal, Me.txtFAgreedValue, Me.txtFExtraCharge1, Me.txtFExtraCharge3, Me.txtFExtraCharge2, Me.txtFExtraCharge4, Me.txtFAllowance1, Me.txtFSubTotal, Me.txtFAllowance2, Me.txtFDiscount, Me.TextBox12, Me.txtFAdjustment, Me.txtFCharge, Me.LineFooter, Me.txtFAgreedDiscount})
        Me.SumFooter.Height = 0.2362206!
        Me.SumFooter.Name = "SumFooter"
        '
        'txtFSum
        '
        Me.txtFSum.CanGrow = False
        Me.txtFSum.Height = 0.1574803!
        Me.txtFSum.Left = 0.9055119!
        Me.txtFSum.MultiLine = False
        Me.txtFSum.Name = "txtFSum"
        Me.txtFSum.OutputFormat = resources.GetString("txtFSum.OutputFormat")
        Me.txtFSum.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFSum.Text = "【 合　計 】"
        Me.txtFSum.Top = 0.07874016!
        Me.txtFSum.Width = 0.7874016!
        '
        'txtFContractBase
        '
        Me.txtFContractBase.CanGrow = False
        Me.txtFContractBase.DataField = "contract_base"
        Me.txtFContractBase.Height = 0.1574803!
        Me.txtFContractBase.Left = 1.692914!
        Me.txtFContractBase.MultiLine = False
        Me.txtFContractBase.Name = "txtFContractBase"
        Me.txtFContractBase.OutputFormat = resources.GetString("txtFContractBase.OutputFormat")
        Me.txtFContractBase.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFContractBase.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFContractBase.Text = "10,000"
        Me.txtFContractBase.Top = 0.07874016!
        Me.txtFContractBase.Width = 0.6496063!
        '
        'txtFSalesTotal
        '
        Me.txtFSalesTotal.CanGrow = False
        Me.txtFSalesTotal.DataField = "subtotal_price"
        Me.txtFSalesTotal.Height = 0.1574803!
        Me.txtFSalesTotal.Left = 2.34252!
        Me.txtFSalesTotal.MultiLine = False
        Me.txtFSalesTotal.Name = "txtFSalesTotal"
        Me.txtFSalesTotal.OutputFormat = resources.GetString("txtFSalesTotal.OutputFormat")
        Me.txtFSalesTotal.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFSalesTotal.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFSalesTotal.Text = "10,000"
        Me.txtFSalesTotal.Top = 0.07874016!
        Me.txtFSalesTotal.Width = 0.6496063!
        '
        'txtFAgreedValue
        '
        Me.txtFAgreedValue.CanGrow = False
        Me.txtFAgreedValue.DataField = "agreed_value"
        Me.txtFAgreedValue.Height = 0.1574803!
        Me.txtFAgreedValue.Left = 2.992126!
        Me.txtFAgreedValue.MultiLine = False
        Me.txtFAgreedValue.Name = "txtFAgreedValue"
        Me.txtFAgreedValue.OutputFormat = resources.GetString("txtFAgreedValue.OutputFormat")
        Me.txtFAgreedValue.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFAgreedValue.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFAgreedValue.Text = "10,000"
        Me.txtFAgreedValue.Top = 0.07874016!
        Me.txtFAgreedValue.Width = 0.6496063!
        '
        'txtFExtraCharge1
        '
        Me.txtFExtraCharge1.CanGrow = False
        Me.txtFExtraCharge1.DataField = "extra_charge1"
        Me.txtFExtraCharge1.Height = 0.1574803!
        Me.txtFExtraCharge1.Left = 4.291339!
        Me.txtFExtraCharge1.MultiLine = False
        Me.txtFExtraCharge1.Name = "txtFExtraCharge1"
        Me.txtFExtraCharge1.OutputFormat = resources.GetString("txtFExtraCharge1.OutputFormat")
        Me.txtFExtraCharge1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFExtraCharge1.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFExtraCharge1.Text = "10,000"
        Me.txtFExtraCharge1.Top = 0.07874016!
        Me.txtFExtraCharge1.Width = 0.492126!
        '
        'txtFExtraCharge3
        '
        Me.txtFExtraCharge3.CanGrow = False
        Me.txtFExtraCharge3.DataField = "extra_charge3"
        Me.txtFExtraCharge3.Height = 0.1574803!
        Me.txtFExtraCharge3.Left = 5.314961!
        Me.txtFExtraCharge3.MultiLine = False
        Me.txtFExtraCharge3.Name = "txtFExtraCharge3"
        Me.txtFExtraCharge3.OutputFormat = resources.GetString("txtFExtraCharge3.OutputFormat")
        Me.txtFExtraCharge3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFExtraCharge3.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFExtraCharge3.Text = "10,000"
        Me.txtFExtraCharge3.Top = 0.07874016!
        Me.txtFExtraCharge3.Width = 0.492126!
        '
        'txtFExtraCharge2
        '
        Me.txtFExtraCharge2.CanGrow = False
        Me.txtFExtraCharge2.DataField = "extra_charge2"
        Me.txtFExtraCharge2.Height = 0.1574803!
        Me.txtFExtraCharge2.Left = 4.822835!
        Me.txtFExtraCharge2.MultiLine = False
        Me.txtFExtraCharge2.Name = "txtFExtraCharge2"
        Me.txtFExtraCharge2.OutputFormat = resources.GetString("txtFExtraCharge2.OutputFormat")
        Me.txtFExtraCharge2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFExtraCharge2.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFExtraCharge2.Text = "10,000"
        Me.txtFExtraCharge2.Top = 0.07874016!
        Me.txtFExtraCharge2.Width = 0.492126!
        '
        'txtFExtraCharge4
        '
        Me.txtFExtraCharge4.CanGrow = False
        Me.txtFExtraCharge4.DataField = "extra_charge4"
        Me.txtFExtraCharge4.Height = 0.1574803!
        Me.txtFExtraCharge4.Left = 5.807087!
        Me.txtFExtraCharge4.MultiLine = False
        Me.txtFExtraCharge4.Name = "txtFExtraCharge4"
        Me.txtFExtraCharge4.OutputFormat = resources.GetString("txtFExtraCharge4.OutputFormat")
        Me.txtFExtraCharge4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFExtraCharge4.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFExtraCharge4.Text = "10,000"
        Me.txtFExtraCharge4.Top = 0.07874016!
        Me.txtFExtraCharge4.Width = 0.492126!
        '
        'txtFAllowance1
        '
        Me.txtFAllowance1.CanGrow = False
        Me.txtFAllowance1.DataField = "allowance1"
        Me.txtFAllowance1.Height = 0.1574803!
        Me.txtFAllowance1.Left = 6.299213!
        Me.txtFAllowance1.MultiLine = False
        Me.txtFAllowance1.Name = "txtFAllowance1"
        Me.txtFAllowance1.OutputFormat = resources.GetString("txtFAllowance1.OutputFormat")
        Me.txtFAllowance1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFAllowance1.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFAllowance1.Text = "10,000"
        Me.txtFAllowance1.Top = 0.07874016!
        Me.txtFAllowance1.Width = 0.5511811!
        '
        'txtFSubTotal
        '
        Me.txtFSubTotal.CanGrow = False
        Me.txtFSubTotal.DataField = "subtotal"
        Me.txtFSubTotal.Height = 0.1574803!
        Me.txtFSubTotal.Left = 7.401575!
        Me.txtFSubTotal.MultiLine = False
        Me.txtFSubTotal.Name = "txtFSubTotal"
        Me.txtFSubTotal.OutputFormat = resources.GetString("txtFSubTotal.OutputFormat")
        Me.txtFSubTotal.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFSubTotal.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFSubTotal.Text = "10,000"
        Me.txtFSubTotal.Top = 0.07874016!
        Me.txtFSubTotal.Width = 0.7086614!
        '
        'txtFAllowance2
        '
        Me.txtFAllowance2.CanGrow = False
        Me.txtFAllowance2.DataField = "allowance2"
        Me.txtFAllowance2.Height = 0.1574803!
        Me.txtFAllowance2.Left = 6.850394!
        Me.txtFAllowance2.MultiLine = False
        Me.txtFAllowance2.Name = "txtFAllowance2"
        Me.txtFAllowance2.OutputFormat = resources.GetString("txtFAllowance2.OutputFormat")
        Me.txtFAllowance2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFAllowance2.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFAllowance2.Text = "10,000"
        Me.txtFAllowance2.Top = 0.07874016!
        Me.txtFAllowance2.Width = 0.5511811!
        '
        'txtFDiscount
        '
        Me.txtFDiscount.CanGrow = False
        Me.txtFDiscount.DataField = "discount"
        Me.txtFDiscount.Height = 0.1574803!
        Me.txtFDiscount.Left = 8.661417!
        Me.txtFDiscount.MultiLine = False
        Me.txtFDiscount.Name = "txtFDiscount"
        Me.txtFDiscount.OutputFormat = resources.GetString("txtFDiscount.OutputFormat")
        Me.txtFDiscount.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFDiscount.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFDiscount.Text = "10,000"
        Me.txtFDiscount.Top = 0.07874016!
        Me.txtFDiscount.Width = 0.5905514!
        '
        'TextBox12
        '
        Me.TextBox12.CanGrow = False
        Me.TextBox12.DataField = "sales_tax"
        Me.TextBox12.Height = 0.1574803!
        Me.TextBox12.Left = 8.110237!
        Me.TextBox12.MultiLine = False
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.OutputFormat = resources.GetString("TextBox12.OutputFormat")
        Me.TextBox12.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.TextBox12.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox12.Text = "10,000"
        Me.TextBox12.Top = 0.07874016!
        Me.TextBox12.Width = 0.5511811!
        '
        'txtFAdjustment
        '
        Me.txtFAdjustment.CanGrow = False
        Me.txtFAdjustment.DataField = "adjustment"
        Me.txtFAdjustment.Height = 0.1574803!
        Me.txtFAdjustment.Left = 9.251968!
        Me.txtFAdjustment.MultiLine = False
        Me.txtFAdjustment.Name = "txtFAdjustment"
        Me.txtFAdjustment.OutputFormat = resources.GetString("txtFAdjustment.OutputFormat")
        Me.txtFAdjustment.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFAdjustment.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFAdjustment.Text = "10,000"
        Me.txtFAdjustment.Top = 0.07874016!
        Me.txtFAdjustment.Width = 0.5511811!
        '
        'txtFCharge
        '
        Me.txtFCharge.CanGrow = False
        Me.txtFCharge.DataField = "charge"
        Me.txtFCharge.Height = 0.1574803!
        Me.txtFCharge.Left = 9.80315!
        Me.txtFCharge.MultiLine = False
        Me.txtFCharge.Name = "txtFCharge"
        Me.txtFCharge.OutputFormat = resources.GetString("txtFCharge.OutputFormat")
        Me.txtFCharge.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFCharge.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFCharge.Text = "10,000"
        Me.txtFCharge.Top = 0.07874016!
        Me.txtFCharge.Width = 0.6496063!
        '
        'LineFooter
        '
        Me.LineFooter.Height = 0.0!
        Me.LineFooter.Left = 0.03937008!
        Me.LineFooter.LineWeight = 1.0!
        Me.LineFooter.Name = "LineFooter"
        Me.LineFooter.Top = 0.2165354!
        Me.LineFooter.Width = 11.29921!
        Me.LineFooter.X1 = 0.03937008!
        Me.LineFooter.X2 = 11.33858!
        Me.LineFooter.Y1 = 0.2165354!
        Me.LineFooter.Y2 = 0.2165354!
        '
        'txtFAgreedDiscount
        '
        Me.txtFAgreedDiscount.CanGrow = False
        Me.txtFAgreedDiscount.DataField = "agreed_discount"
        Me.txtFAgreedDiscount.Height = 0.1574803!
        Me.txtFAgreedDiscount.Left = 3.641732!
        Me.txtFAgreedDiscount.MultiLine = False
        Me.txtFAgreedDiscount.Name = "txtFAgreedDiscount"
        Me.txtFAgreedDiscount.OutputFormat = resources.GetString("txtFAgreedDiscount.OutputFormat")
        Me.txtFAgreedDiscount.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: top; wh" & _
    "ite-space: nowrap; ddo-char-set: 128"
        Me.txtFAgreedDiscount.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtFAgreedDiscount.Text = "10,000"
        Me.txtFAgreedDiscount.Top = 0.07874016!
        Me.txtFAgreedDiscount.Width = 0.6496062!
        '
        'DriverBillHistoryReport
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.0!
        Me.PageSettings.Margins.Left = 0.1574803!
        Me.PageSettings.Margins.Right = 0.1574803!
        Me.PageSettings.Margins.Top = 0.0!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 11.36073!
        Me.ScriptLanguage = "VB.NET"
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.SumHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.SumFooter)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; color: Black; " & _
                    "font-family: MS UI Gothic; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.lblMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPeriodValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCreated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRiderName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtraCharge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtraCharge2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtraCharge3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtraCharge4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAllowance1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAllowance2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubtotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSalesTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPeriodString, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAgreedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSalesTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblContractBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAreedDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgreedDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContractBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalesTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgreedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtraCharge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtraCharge3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtraCharge2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtraCharge4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAllowance1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAllowance2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalesTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRiderName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFContractBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFSalesTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFAgreedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFExtraCharge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFExtraCharge3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFExtraCharge2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFExtraCharge4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFAllowance1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFSubTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFAllowance2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFAgreedDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
