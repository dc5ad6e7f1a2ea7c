namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// SalesSummary2Report の概要の説明です。
    /// </summary>
    partial class SalesSummary2Report
    {
        #region ActiveReport デザイナ生成のコード
        /// <summary> 
        /// 必要なデザイナ変数です。
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.PageHeader PageHeader = null;
        private GrapeCity.ActiveReports.SectionReportModel.GroupHeader SumHeader = null;
        private GrapeCity.ActiveReports.SectionReportModel.Detail Detail = null;
        private GrapeCity.ActiveReports.SectionReportModel.GroupFooter SumFooter = null;
        private GrapeCity.ActiveReports.SectionReportModel.PageFooter PageFooter = null;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region ActiveReport デザイナで生成されたコード
        private void InitializeComponent()
        {
            this.PageHeader = new GrapeCity.ActiveReports.SectionReportModel.PageHeader();
            this.lblTitle = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblPeriodValue = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riSubmitDate = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblCreated = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblAccountCode = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riPage = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblPeriodString = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.LineCondition1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.LineCondition2 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.lblReceiptPerson = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblDeliverPerson = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblSales = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblDiscount = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTax = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTranfor = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTotal = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.label1 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.line4 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line5 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line6 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line7 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line8 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line9 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line10 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line11 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line12 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line13 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line14 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line15 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line16 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line39 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.SumHeader = new GrapeCity.ActiveReports.SectionReportModel.GroupHeader();
            this.SumFooter = new GrapeCity.ActiveReports.SectionReportModel.GroupFooter();
            this.line2 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.textBox2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox1 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox3 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox4 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox5 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBoxSales = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox7 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox8 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.line3 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line18 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line19 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line24 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line26 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line29 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line30 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line32 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line34 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line36 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line38 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.PageFooter = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            this.Detail = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.txtReceiptName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtAccountCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtDeliverName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtTransfor = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtSales = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtTax = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtDiscount = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.Line1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.txtTotal = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.cell1 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtBestDiscount = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox6 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.line17 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line20 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line21 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line22 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line23 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line25 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line27 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line28 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line31 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line33 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line35 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.line37 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblReceiptPerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDeliverPerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSales)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDiscount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTranfor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTotal)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.label1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBoxSales)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtReceiptName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDeliverName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTransfor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSales)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDiscount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTotal)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cell1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBestDiscount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // PageHeader
            // 
            this.PageHeader.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.lblTitle,
            this.lblPeriodValue,
            this.riSubmitDate,
            this.lblCreated,
            this.lblDate,
            this.lblAccountCode,
            this.riPage,
            this.lblPeriodString,
            this.LineCondition1,
            this.LineCondition2,
            this.lblReceiptPerson,
            this.lblDeliverPerson,
            this.lblSales,
            this.lblDiscount,
            this.lblTax,
            this.lblTranfor,
            this.lblTotal,
            this.Label2,
            this.label1,
            this.line4,
            this.line5,
            this.line6,
            this.line7,
            this.line8,
            this.line9,
            this.line10,
            this.line11,
            this.line12,
            this.line13,
            this.line14,
            this.line15,
            this.line16,
            this.line39});
            this.PageHeader.Height = 1.348819F;
            this.PageHeader.Name = "PageHeader";
            // 
            // lblTitle
            // 
            this.lblTitle.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTitle.CharacterSpacing = 3F;
            this.lblTitle.Height = 0.25F;
            this.lblTitle.HyperLink = null;
            this.lblTitle.Left = 4.125197F;
            this.lblTitle.MultiLine = false;
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 15.75pt; font-weight: bold; text-align: cente" +
    "r; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblTitle.Text = "売上集計一覧";
            this.lblTitle.Top = 0.3125984F;
            this.lblTitle.Width = 2F;
            // 
            // lblPeriodValue
            // 
            this.lblPeriodValue.Height = 0.1574803F;
            this.lblPeriodValue.HyperLink = null;
            this.lblPeriodValue.Left = 0.75F;
            this.lblPeriodValue.MultiLine = false;
            this.lblPeriodValue.Name = "lblPeriodValue";
            this.lblPeriodValue.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; t" +
    "ext-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodValue.Text = "2000/12/28 ～ 2000/12/28";
            this.lblPeriodValue.Top = 0.5625985F;
            this.lblPeriodValue.Width = 1.574803F;
            // 
            // riSubmitDate
            // 
            this.riSubmitDate.CanGrow = false;
            this.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd  HH:mm}";
            this.riSubmitDate.Height = 0.1574803F;
            this.riSubmitDate.Left = 0.75F;
            this.riSubmitDate.MultiLine = false;
            this.riSubmitDate.Name = "riSubmitDate";
            this.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; vertical-" +
    "align: middle; white-space: nowrap; ddo-char-set: 1";
            this.riSubmitDate.Top = 0.3125984F;
            this.riSubmitDate.Width = 1.141732F;
            // 
            // lblCreated
            // 
            this.lblCreated.Height = 0.1574803F;
            this.lblCreated.HyperLink = null;
            this.lblCreated.Left = 0.0625F;
            this.lblCreated.MultiLine = false;
            this.lblCreated.Name = "lblCreated";
            this.lblCreated.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; " +
    "text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblCreated.Text = "作成日時：";
            this.lblCreated.Top = 0.3125984F;
            this.lblCreated.Width = 0.6692913F;
            // 
            // lblDate
            // 
            this.lblDate.Height = 0.19F;
            this.lblDate.HyperLink = null;
            this.lblDate.Left = 0.03937008F;
            this.lblDate.Name = "lblDate";
            this.lblDate.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: center; " +
    "text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblDate.Text = "顧客番号";
            this.lblDate.Top = 1.153799F;
            this.lblDate.Width = 0.6692914F;
            // 
            // lblAccountCode
            // 
            this.lblAccountCode.Height = 0.1875F;
            this.lblAccountCode.HyperLink = null;
            this.lblAccountCode.Left = 0.7677166F;
            this.lblAccountCode.Name = "lblAccountCode";
            this.lblAccountCode.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: center; " +
    "text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblAccountCode.Text = "顧客名";
            this.lblAccountCode.Top = 1.151181F;
            this.lblAccountCode.Width = 2.129921F;
            // 
            // riPage
            // 
            this.riPage.CanGrow = false;
            this.riPage.FormatString = "{PageNumber} / {PageCount}";
            this.riPage.Height = 0.1968504F;
            this.riPage.Left = 10.05906F;
            this.riPage.MultiLine = false;
            this.riPage.Name = "riPage";
            this.riPage.Style = "color: Black; font-size: 9.75pt; text-align: right; vertical-align: middle; white-s" +
    "pace: nowrap";
            this.riPage.Top = 0.3125984F;
            this.riPage.Width = 0.7480313F;
            // 
            // lblPeriodString
            // 
            this.lblPeriodString.Height = 0.1574803F;
            this.lblPeriodString.HyperLink = null;
            this.lblPeriodString.Left = 0.0625F;
            this.lblPeriodString.MultiLine = false;
            this.lblPeriodString.Name = "lblPeriodString";
            this.lblPeriodString.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; " +
    "text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodString.Text = "対象期間：";
            this.lblPeriodString.Top = 0.5625985F;
            this.lblPeriodString.Width = 0.6692913F;
            // 
            // LineCondition1
            // 
            this.LineCondition1.Height = 0F;
            this.LineCondition1.Left = 0.125F;
            this.LineCondition1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.LineCondition1.LineWeight = 1F;
            this.LineCondition1.Name = "LineCondition1";
            this.LineCondition1.Top = 0.5F;
            this.LineCondition1.Width = 2.1875F;
            this.LineCondition1.X1 = 0.125F;
            this.LineCondition1.X2 = 2.3125F;
            this.LineCondition1.Y1 = 0.5F;
            this.LineCondition1.Y2 = 0.5F;
            // 
            // LineCondition2
            // 
            this.LineCondition2.Height = 0F;
            this.LineCondition2.Left = 0.125F;
            this.LineCondition2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.LineCondition2.LineWeight = 1F;
            this.LineCondition2.Name = "LineCondition2";
            this.LineCondition2.Top = 0.75F;
            this.LineCondition2.Width = 2.1875F;
            this.LineCondition2.X1 = 0.125F;
            this.LineCondition2.X2 = 2.3125F;
            this.LineCondition2.Y1 = 0.75F;
            this.LineCondition2.Y2 = 0.75F;
            // 
            // lblReceiptPerson
            // 
            this.lblReceiptPerson.Height = 0.19F;
            this.lblReceiptPerson.HyperLink = null;
            this.lblReceiptPerson.Left = 2.952756F;
            this.lblReceiptPerson.MultiLine = false;
            this.lblReceiptPerson.Name = "lblReceiptPerson";
            this.lblReceiptPerson.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: center;" +
    " text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblReceiptPerson.Text = "支店名";
            this.lblReceiptPerson.Top = 1.151181F;
            this.lblReceiptPerson.Width = 1.023622F;
            // 
            // lblDeliverPerson
            // 
            this.lblDeliverPerson.Height = 0.19F;
            this.lblDeliverPerson.HyperLink = null;
            this.lblDeliverPerson.Left = 4.055118F;
            this.lblDeliverPerson.MultiLine = false;
            this.lblDeliverPerson.Name = "lblDeliverPerson";
            this.lblDeliverPerson.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: center;" +
    " text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblDeliverPerson.Text = "部署名";
            this.lblDeliverPerson.Top = 1.158661F;
            this.lblDeliverPerson.Width = 1.023622F;
            // 
            // lblSales
            // 
            this.lblSales.Height = 0.1874016F;
            this.lblSales.HyperLink = null;
            this.lblSales.Left = 5.19685F;
            this.lblSales.Name = "lblSales";
            this.lblSales.Style = "font-size: 9pt; text-align: center; vertical-align: middle";
            this.lblSales.Text = "残 高";
            this.lblSales.Top = 1.158661F;
            this.lblSales.Width = 0.7874016F;
            // 
            // lblDiscount
            // 
            this.lblDiscount.Height = 0.1875F;
            this.lblDiscount.HyperLink = null;
            this.lblDiscount.Left = 6.082677F;
            this.lblDiscount.Name = "lblDiscount";
            this.lblDiscount.Style = "font-size: 9pt; text-align: center; vertical-align: middle";
            this.lblDiscount.Text = "当月売上";
            this.lblDiscount.Top = 1.158661F;
            this.lblDiscount.Width = 0.7874016F;
            // 
            // lblTax
            // 
            this.lblTax.Height = 0.1875F;
            this.lblTax.HyperLink = null;
            this.lblTax.Left = 6.968504F;
            this.lblTax.Name = "lblTax";
            this.lblTax.Style = "font-size: 9pt; text-align: center; vertical-align: middle";
            this.lblTax.Text = "現 金";
            this.lblTax.Top = 1.158661F;
            this.lblTax.Width = 0.7283465F;
            // 
            // lblTranfor
            // 
            this.lblTranfor.Height = 0.1875F;
            this.lblTranfor.HyperLink = null;
            this.lblTranfor.Left = 7.775591F;
            this.lblTranfor.Name = "lblTranfor";
            this.lblTranfor.Style = "font-size: 9pt; text-align: center; vertical-align: middle";
            this.lblTranfor.Text = "入金額";
            this.lblTranfor.Top = 1.158661F;
            this.lblTranfor.Width = 0.7283465F;
            // 
            // lblTotal
            // 
            this.lblTotal.Height = 0.1875F;
            this.lblTotal.HyperLink = null;
            this.lblTotal.Left = 10.11811F;
            this.lblTotal.Name = "lblTotal";
            this.lblTotal.Style = "font-size: 9pt; text-align: center; vertical-align: middle";
            this.lblTotal.Text = "合計";
            this.lblTotal.Top = 1.158661F;
            this.lblTotal.Width = 0.8070866F;
            // 
            // Label2
            // 
            this.Label2.Height = 0.1875F;
            this.Label2.HyperLink = null;
            this.Label2.Left = 8.562992F;
            this.Label2.Name = "Label2";
            this.Label2.Style = "font-size: 9pt; text-align: center; vertical-align: middle";
            this.Label2.Text = "手数料";
            this.Label2.Top = 1.158661F;
            this.Label2.Width = 0.7086614F;
            // 
            // label1
            // 
            this.label1.Height = 0.1875F;
            this.label1.HyperLink = null;
            this.label1.Left = 9.350394F;
            this.label1.Name = "label1";
            this.label1.Style = "font-size: 9pt; text-align: center; vertical-align: middle";
            this.label1.Text = "相 殺";
            this.label1.Top = 1.158661F;
            this.label1.Width = 0.7086614F;
            // 
            // line4
            // 
            this.line4.Height = 0F;
            this.line4.Left = 0F;
            this.line4.LineWeight = 1F;
            this.line4.Name = "line4";
            this.line4.Top = 1.122047F;
            this.line4.Width = 10.94488F;
            this.line4.X1 = 0F;
            this.line4.X2 = 10.94488F;
            this.line4.Y1 = 1.122047F;
            this.line4.Y2 = 1.122047F;
            // 
            // line5
            // 
            this.line5.Height = 0.2267721F;
            this.line5.Left = 0F;
            this.line5.LineColor = System.Drawing.Color.Gray;
            this.line5.LineWeight = 1F;
            this.line5.Name = "line5";
            this.line5.Top = 1.122047F;
            this.line5.Width = 0F;
            this.line5.X1 = 0F;
            this.line5.X2 = 0F;
            this.line5.Y1 = 1.122047F;
            this.line5.Y2 = 1.348819F;
            // 
            // line6
            // 
            this.line6.Height = 0.2267721F;
            this.line6.Left = 10.94488F;
            this.line6.LineColor = System.Drawing.Color.Gray;
            this.line6.LineWeight = 1F;
            this.line6.Name = "line6";
            this.line6.Top = 1.122047F;
            this.line6.Width = 0F;
            this.line6.X1 = 10.94488F;
            this.line6.X2 = 10.94488F;
            this.line6.Y1 = 1.122047F;
            this.line6.Y2 = 1.348819F;
            // 
            // line7
            // 
            this.line7.Height = 0.2267721F;
            this.line7.Left = 0.7283465F;
            this.line7.LineColor = System.Drawing.Color.Gray;
            this.line7.LineWeight = 1F;
            this.line7.Name = "line7";
            this.line7.Top = 1.122047F;
            this.line7.Width = 0F;
            this.line7.X1 = 0.7283465F;
            this.line7.X2 = 0.7283465F;
            this.line7.Y1 = 1.122047F;
            this.line7.Y2 = 1.348819F;
            // 
            // line8
            // 
            this.line8.Height = 0.2267721F;
            this.line8.Left = 2.913386F;
            this.line8.LineColor = System.Drawing.Color.Gray;
            this.line8.LineWeight = 1F;
            this.line8.Name = "line8";
            this.line8.Top = 1.122047F;
            this.line8.Width = 0F;
            this.line8.X1 = 2.913386F;
            this.line8.X2 = 2.913386F;
            this.line8.Y1 = 1.122047F;
            this.line8.Y2 = 1.348819F;
            // 
            // line9
            // 
            this.line9.Height = 0.2267721F;
            this.line9.Left = 4.015748F;
            this.line9.LineColor = System.Drawing.Color.Gray;
            this.line9.LineWeight = 1F;
            this.line9.Name = "line9";
            this.line9.Top = 1.122047F;
            this.line9.Width = 0F;
            this.line9.X1 = 4.015748F;
            this.line9.X2 = 4.015748F;
            this.line9.Y1 = 1.122047F;
            this.line9.Y2 = 1.348819F;
            // 
            // line10
            // 
            this.line10.Height = 0.2267721F;
            this.line10.Left = 5.157481F;
            this.line10.LineColor = System.Drawing.Color.Gray;
            this.line10.LineWeight = 1F;
            this.line10.Name = "line10";
            this.line10.Top = 1.122047F;
            this.line10.Width = 0F;
            this.line10.X1 = 5.157481F;
            this.line10.X2 = 5.157481F;
            this.line10.Y1 = 1.122047F;
            this.line10.Y2 = 1.348819F;
            // 
            // line11
            // 
            this.line11.Height = 0.2267721F;
            this.line11.Left = 6.043307F;
            this.line11.LineColor = System.Drawing.Color.Gray;
            this.line11.LineWeight = 1F;
            this.line11.Name = "line11";
            this.line11.Top = 1.122047F;
            this.line11.Width = 0F;
            this.line11.X1 = 6.043307F;
            this.line11.X2 = 6.043307F;
            this.line11.Y1 = 1.122047F;
            this.line11.Y2 = 1.348819F;
            // 
            // line12
            // 
            this.line12.Height = 0.226771F;
            this.line12.Left = 6.929134F;
            this.line12.LineColor = System.Drawing.Color.Gray;
            this.line12.LineWeight = 1F;
            this.line12.Name = "line12";
            this.line12.Top = 1.122048F;
            this.line12.Width = 0F;
            this.line12.X1 = 6.929134F;
            this.line12.X2 = 6.929134F;
            this.line12.Y1 = 1.122048F;
            this.line12.Y2 = 1.348819F;
            // 
            // line13
            // 
            this.line13.Height = 0.2267721F;
            this.line13.Left = 7.73622F;
            this.line13.LineColor = System.Drawing.Color.Gray;
            this.line13.LineWeight = 1F;
            this.line13.Name = "line13";
            this.line13.Top = 1.122047F;
            this.line13.Width = 0F;
            this.line13.X1 = 7.73622F;
            this.line13.X2 = 7.73622F;
            this.line13.Y1 = 1.122047F;
            this.line13.Y2 = 1.348819F;
            // 
            // line14
            // 
            this.line14.Height = 0.226771F;
            this.line14.Left = 8.535434F;
            this.line14.LineColor = System.Drawing.Color.Gray;
            this.line14.LineWeight = 1F;
            this.line14.Name = "line14";
            this.line14.Top = 1.122048F;
            this.line14.Width = 0F;
            this.line14.X1 = 8.535434F;
            this.line14.X2 = 8.535434F;
            this.line14.Y1 = 1.122048F;
            this.line14.Y2 = 1.348819F;
            // 
            // line15
            // 
            this.line15.Height = 0.2267721F;
            this.line15.Left = 9.311024F;
            this.line15.LineColor = System.Drawing.Color.Gray;
            this.line15.LineWeight = 1F;
            this.line15.Name = "line15";
            this.line15.Top = 1.122047F;
            this.line15.Width = 0F;
            this.line15.X1 = 9.311024F;
            this.line15.X2 = 9.311024F;
            this.line15.Y1 = 1.122047F;
            this.line15.Y2 = 1.348819F;
            // 
            // line16
            // 
            this.line16.Height = 0.2267721F;
            this.line16.Left = 10.07874F;
            this.line16.LineColor = System.Drawing.Color.Gray;
            this.line16.LineWeight = 1F;
            this.line16.Name = "line16";
            this.line16.Top = 1.122047F;
            this.line16.Width = 0F;
            this.line16.X1 = 10.07874F;
            this.line16.X2 = 10.07874F;
            this.line16.Y1 = 1.122047F;
            this.line16.Y2 = 1.348819F;
            // 
            // line39
            // 
            this.line39.Height = 0F;
            this.line39.Left = 0F;
            this.line39.LineWeight = 1F;
            this.line39.Name = "line39";
            this.line39.Top = 1.348819F;
            this.line39.Width = 10.94488F;
            this.line39.X1 = 0F;
            this.line39.X2 = 10.94488F;
            this.line39.Y1 = 1.348819F;
            this.line39.Y2 = 1.348819F;
            // 
            // SumHeader
            // 
            this.SumHeader.Height = 0F;
            this.SumHeader.Name = "SumHeader";
            this.SumHeader.Visible = false;
            // 
            // SumFooter
            // 
            this.SumFooter.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.line2,
            this.textBox2,
            this.textBox1,
            this.textBox3,
            this.textBox4,
            this.textBox5,
            this.textBoxSales,
            this.textBox7,
            this.textBox8,
            this.line3,
            this.line18,
            this.line19,
            this.line24,
            this.line26,
            this.line29,
            this.line30,
            this.line32,
            this.line34,
            this.line36,
            this.line38});
            this.SumFooter.Height = 0.2531496F;
            this.SumFooter.Name = "SumFooter";
            // 
            // line2
            // 
            this.line2.Height = 0F;
            this.line2.Left = 0F;
            this.line2.LineWeight = 0.8F;
            this.line2.Name = "line2";
            this.line2.Top = 0F;
            this.line2.Width = 10.94488F;
            this.line2.X1 = 0F;
            this.line2.X2 = 10.94488F;
            this.line2.Y1 = 0F;
            this.line2.Y2 = 0F;
            // 
            // textBox2
            // 
            this.textBox2.DataField = "Total";
            this.textBox2.DistinctField = "";
            this.textBox2.Height = 0.1875F;
            this.textBox2.Left = 10.11811F;
            this.textBox2.LineSpacing = 2F;
            this.textBox2.Name = "textBox2";
            this.textBox2.OutputFormat = "c";
            this.textBox2.Style = "color: Black; font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertica" +
    "l-align: middle; ddo-char-set: 128";
            this.textBox2.SummaryGroup = "";
            this.textBox2.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox2.Text = "\\9,999,999,999";
            this.textBox2.Top = 0.06574803F;
            this.textBox2.Width = 0.8070866F;
            // 
            // textBox1
            // 
            this.textBox1.DataField = "Fee";
            this.textBox1.DistinctField = "";
            this.textBox1.Height = 0.1875F;
            this.textBox1.Left = 8.562992F;
            this.textBox1.LineSpacing = 2F;
            this.textBox1.Name = "textBox1";
            this.textBox1.OutputFormat = "c";
            this.textBox1.Style = "color: Black; font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertica" +
    "l-align: middle; white-space: nowrap; ddo-char-set: 128";
            this.textBox1.SummaryGroup = "";
            this.textBox1.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox1.Text = "\\99,999,999";
            this.textBox1.Top = 0.06574803F;
            this.textBox1.Width = 0.7086614F;
            // 
            // textBox3
            // 
            this.textBox3.DataField = "Receipt";
            this.textBox3.Height = 0.1875F;
            this.textBox3.Left = 7.775591F;
            this.textBox3.LineSpacing = 2F;
            this.textBox3.Name = "textBox3";
            this.textBox3.OutputFormat = "c";
            this.textBox3.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.textBox3.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox3.Text = "\\999,999,999";
            this.textBox3.Top = 0.06574803F;
            this.textBox3.Width = 0.7283465F;
            // 
            // textBox4
            // 
            this.textBox4.DataField = "Cash";
            this.textBox4.Height = 0.1875F;
            this.textBox4.Left = 6.968504F;
            this.textBox4.LineSpacing = 2F;
            this.textBox4.Name = "textBox4";
            this.textBox4.OutputFormat = "c";
            this.textBox4.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.textBox4.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox4.Text = "\\999,999,999";
            this.textBox4.Top = 0.06574803F;
            this.textBox4.Width = 0.7283465F;
            // 
            // textBox5
            // 
            this.textBox5.DataField = "Sales";
            this.textBox5.Height = 0.1875F;
            this.textBox5.Left = 6.082677F;
            this.textBox5.LineSpacing = 2F;
            this.textBox5.Name = "textBox5";
            this.textBox5.OutputFormat = "c";
            this.textBox5.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.textBox5.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox5.Text = "\\9,999,999,999";
            this.textBox5.Top = 0.06574803F;
            this.textBox5.Width = 0.7874016F;
            // 
            // textBoxSales
            // 
            this.textBoxSales.DataField = "Balance";
            this.textBoxSales.DistinctField = "";
            this.textBoxSales.Height = 0.1875F;
            this.textBoxSales.Left = 5.19685F;
            this.textBoxSales.LineSpacing = 2F;
            this.textBoxSales.Name = "textBoxSales";
            this.textBoxSales.OutputFormat = "c";
            this.textBoxSales.Style = "color: Black; font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertica" +
    "l-align: middle; white-space: nowrap; ddo-char-set: 128";
            this.textBoxSales.SummaryGroup = "";
            this.textBoxSales.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBoxSales.Text = "\\9,999,999,999";
            this.textBoxSales.Top = 0.06574803F;
            this.textBoxSales.Width = 0.7874016F;
            // 
            // textBox7
            // 
            this.textBox7.Height = 0.1875F;
            this.textBox7.Left = 4.330709F;
            this.textBox7.LineSpacing = 2F;
            this.textBox7.Name = "textBox7";
            this.textBox7.OutputFormat = "#,##0";
            this.textBox7.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: top; w" +
    "hite-space: nowrap; ddo-char-set: 128";
            this.textBox7.Text = "【 総 合 計 】";
            this.textBox7.Top = 0.06574803F;
            this.textBox7.Width = 0.6704724F;
            // 
            // textBox8
            // 
            this.textBox8.DataField = "Offset";
            this.textBox8.DistinctField = "";
            this.textBox8.Height = 0.1875F;
            this.textBox8.Left = 9.350394F;
            this.textBox8.LineSpacing = 2F;
            this.textBox8.Name = "textBox8";
            this.textBox8.OutputFormat = "c";
            this.textBox8.Style = "color: Black; font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertica" +
    "l-align: middle; white-space: nowrap; ddo-char-set: 128";
            this.textBox8.SummaryGroup = "";
            this.textBox8.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox8.Text = "\\999,999,999";
            this.textBox8.Top = 0.06574803F;
            this.textBox8.Width = 0.7086614F;
            // 
            // line3
            // 
            this.line3.Height = 0F;
            this.line3.Left = 0F;
            this.line3.LineWeight = 0.8F;
            this.line3.Name = "line3";
            this.line3.Top = 0.2531496F;
            this.line3.Width = 10.94488F;
            this.line3.X1 = 0F;
            this.line3.X2 = 10.94488F;
            this.line3.Y1 = 0.2531496F;
            this.line3.Y2 = 0.2531496F;
            // 
            // line18
            // 
            this.line18.Height = 0.2629921F;
            this.line18.Left = 10.94488F;
            this.line18.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line18.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line18.LineWeight = 1F;
            this.line18.Name = "line18";
            this.line18.Top = 5.820766E-11F;
            this.line18.Width = 0F;
            this.line18.X1 = 10.94488F;
            this.line18.X2 = 10.94488F;
            this.line18.Y1 = 5.820766E-11F;
            this.line18.Y2 = 0.2629921F;
            // 
            // line19
            // 
            this.line19.Height = 0.2629921F;
            this.line19.Left = 0F;
            this.line19.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line19.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line19.LineWeight = 1F;
            this.line19.Name = "line19";
            this.line19.Top = 0F;
            this.line19.Width = 0F;
            this.line19.X1 = 0F;
            this.line19.X2 = 0F;
            this.line19.Y1 = 0F;
            this.line19.Y2 = 0.2629921F;
            // 
            // line24
            // 
            this.line24.Height = 0.2531496F;
            this.line24.Left = 5.157481F;
            this.line24.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line24.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line24.LineWeight = 1F;
            this.line24.Name = "line24";
            this.line24.Top = 0F;
            this.line24.Width = 0F;
            this.line24.X1 = 5.157481F;
            this.line24.X2 = 5.157481F;
            this.line24.Y1 = 0F;
            this.line24.Y2 = 0.2531496F;
            // 
            // line26
            // 
            this.line26.Height = 0.2531496F;
            this.line26.Left = 6.043307F;
            this.line26.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line26.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line26.LineWeight = 1F;
            this.line26.Name = "line26";
            this.line26.Top = 0F;
            this.line26.Width = 0F;
            this.line26.X1 = 6.043307F;
            this.line26.X2 = 6.043307F;
            this.line26.Y1 = 0F;
            this.line26.Y2 = 0.2531496F;
            // 
            // line29
            // 
            this.line29.Height = 0.2531496F;
            this.line29.Left = 6.929134F;
            this.line29.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line29.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line29.LineWeight = 1F;
            this.line29.Name = "line29";
            this.line29.Top = 0F;
            this.line29.Width = 0F;
            this.line29.X1 = 6.929134F;
            this.line29.X2 = 6.929134F;
            this.line29.Y1 = 0F;
            this.line29.Y2 = 0.2531496F;
            // 
            // line30
            // 
            this.line30.Height = 0.2531496F;
            this.line30.Left = 7.73622F;
            this.line30.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line30.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line30.LineWeight = 1F;
            this.line30.Name = "line30";
            this.line30.Top = 0F;
            this.line30.Width = 0F;
            this.line30.X1 = 7.73622F;
            this.line30.X2 = 7.73622F;
            this.line30.Y1 = 0F;
            this.line30.Y2 = 0.2531496F;
            // 
            // line32
            // 
            this.line32.Height = 0.2531496F;
            this.line32.Left = 8.535434F;
            this.line32.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line32.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line32.LineWeight = 1F;
            this.line32.Name = "line32";
            this.line32.Top = 0F;
            this.line32.Width = 0F;
            this.line32.X1 = 8.535434F;
            this.line32.X2 = 8.535434F;
            this.line32.Y1 = 0F;
            this.line32.Y2 = 0.2531496F;
            // 
            // line34
            // 
            this.line34.Height = 0.2531496F;
            this.line34.Left = 9.311024F;
            this.line34.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line34.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line34.LineWeight = 1F;
            this.line34.Name = "line34";
            this.line34.Top = 0F;
            this.line34.Width = 0F;
            this.line34.X1 = 9.311024F;
            this.line34.X2 = 9.311024F;
            this.line34.Y1 = 0F;
            this.line34.Y2 = 0.2531496F;
            // 
            // line36
            // 
            this.line36.Height = 0.2531496F;
            this.line36.Left = 10.07874F;
            this.line36.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line36.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line36.LineWeight = 1F;
            this.line36.Name = "line36";
            this.line36.Top = 0F;
            this.line36.Width = 0F;
            this.line36.X1 = 10.07874F;
            this.line36.X2 = 10.07874F;
            this.line36.Y1 = 0F;
            this.line36.Y2 = 0.2531496F;
            // 
            // line38
            // 
            this.line38.Height = 0.2531496F;
            this.line38.Left = 10.94488F;
            this.line38.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line38.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line38.LineWeight = 1F;
            this.line38.Name = "line38";
            this.line38.Top = 0F;
            this.line38.Width = 0F;
            this.line38.X1 = 10.94488F;
            this.line38.X2 = 10.94488F;
            this.line38.Y1 = 0F;
            this.line38.Y2 = 0.2531496F;
            // 
            // PageFooter
            // 
            this.PageFooter.Height = 0.472441F;
            this.PageFooter.Name = "PageFooter";
            // 
            // Detail
            // 
            this.Detail.CanShrink = true;
            this.Detail.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.txtReceiptName,
            this.txtAccountCode,
            this.txtDeliverName,
            this.txtTransfor,
            this.txtSales,
            this.txtTax,
            this.txtDiscount,
            this.Line1,
            this.txtTotal,
            this.cell1,
            this.txtBestDiscount,
            this.textBox6,
            this.line17,
            this.line20,
            this.line21,
            this.line22,
            this.line23,
            this.line25,
            this.line27,
            this.line28,
            this.line31,
            this.line33,
            this.line35,
            this.line37});
            this.Detail.Height = 0.2559055F;
            this.Detail.Name = "Detail";
            this.Detail.RepeatToFill = true;
            this.Detail.Format += new System.EventHandler(this.Detail_Format);
            // 
            // txtReceiptName
            // 
            this.txtReceiptName.DataField = "CustomerBranch";
            this.txtReceiptName.Height = 0.1875F;
            this.txtReceiptName.Left = 2.952756F;
            this.txtReceiptName.LineSpacing = 2F;
            this.txtReceiptName.Name = "txtReceiptName";
            this.txtReceiptName.OutputFormat = "";
            this.txtReceiptName.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: middle" +
    "; white-space: nowrap; ddo-char-set: 128";
            this.txtReceiptName.Text = "CustomerBranch";
            this.txtReceiptName.Top = 0.05748031F;
            this.txtReceiptName.Width = 1.023622F;
            // 
            // txtAccountCode
            // 
            this.txtAccountCode.DataField = "CustomerName";
            this.txtAccountCode.Height = 0.1875F;
            this.txtAccountCode.Left = 0.7677166F;
            this.txtAccountCode.LineSpacing = 2F;
            this.txtAccountCode.Name = "txtAccountCode";
            this.txtAccountCode.OutputFormat = "";
            this.txtAccountCode.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: middle" +
    "; white-space: nowrap; ddo-char-set: 128";
            this.txtAccountCode.Text = "CustomerName";
            this.txtAccountCode.Top = 0.06259842F;
            this.txtAccountCode.Width = 2.129921F;
            // 
            // txtDeliverName
            // 
            this.txtDeliverName.DataField = "CustomerPost";
            this.txtDeliverName.Height = 0.1875F;
            this.txtDeliverName.Left = 4.055118F;
            this.txtDeliverName.LineSpacing = 2F;
            this.txtDeliverName.Name = "txtDeliverName";
            this.txtDeliverName.OutputFormat = "";
            this.txtDeliverName.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: middle" +
    "; white-space: nowrap; ddo-char-set: 128";
            this.txtDeliverName.Text = "CustomerPost";
            this.txtDeliverName.Top = 0.05748031F;
            this.txtDeliverName.Width = 1.023622F;
            // 
            // txtTransfor
            // 
            this.txtTransfor.DataField = "Receipt";
            this.txtTransfor.Height = 0.1875F;
            this.txtTransfor.Left = 7.775591F;
            this.txtTransfor.LineSpacing = 2F;
            this.txtTransfor.Name = "txtTransfor";
            this.txtTransfor.OutputFormat = "c";
            this.txtTransfor.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.txtTransfor.Text = "Receipt";
            this.txtTransfor.Top = 0.06968509F;
            this.txtTransfor.Width = 0.7283465F;
            // 
            // txtSales
            // 
            this.txtSales.DataField = "Balance";
            this.txtSales.Height = 0.1875F;
            this.txtSales.Left = 5.19685F;
            this.txtSales.LineSpacing = 2F;
            this.txtSales.Name = "txtSales";
            this.txtSales.OutputFormat = "c";
            this.txtSales.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.txtSales.Text = "Balance";
            this.txtSales.Top = 0.06732283F;
            this.txtSales.Width = 0.7874016F;
            // 
            // txtTax
            // 
            this.txtTax.DataField = "Cash";
            this.txtTax.Height = 0.1875F;
            this.txtTax.Left = 6.968504F;
            this.txtTax.LineSpacing = 2F;
            this.txtTax.Name = "txtTax";
            this.txtTax.OutputFormat = "c";
            this.txtTax.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.txtTax.Text = "Cash";
            this.txtTax.Top = 0.06968504F;
            this.txtTax.Width = 0.7283465F;
            // 
            // txtDiscount
            // 
            this.txtDiscount.DataField = "Sales";
            this.txtDiscount.Height = 0.1874016F;
            this.txtDiscount.Left = 6.082677F;
            this.txtDiscount.LineSpacing = 2F;
            this.txtDiscount.Name = "txtDiscount";
            this.txtDiscount.OutputFormat = "c";
            this.txtDiscount.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.txtDiscount.Text = "Sales";
            this.txtDiscount.Top = 0.06968509F;
            this.txtDiscount.Width = 0.7874016F;
            // 
            // Line1
            // 
            this.Line1.Height = 0F;
            this.Line1.Left = 0F;
            this.Line1.LineWeight = 0.8F;
            this.Line1.Name = "Line1";
            this.Line1.Top = 0.2559055F;
            this.Line1.Width = 10.94488F;
            this.Line1.X1 = 0F;
            this.Line1.X2 = 10.94488F;
            this.Line1.Y1 = 0.2559055F;
            this.Line1.Y2 = 0.2559055F;
            // 
            // txtTotal
            // 
            this.txtTotal.DataField = "Total";
            this.txtTotal.Height = 0.1875F;
            this.txtTotal.Left = 10.11811F;
            this.txtTotal.LineSpacing = 2F;
            this.txtTotal.Name = "txtTotal";
            this.txtTotal.OutputFormat = "c";
            this.txtTotal.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; ddo-char-set: 128";
            this.txtTotal.Text = "Total";
            this.txtTotal.Top = 0.06486237F;
            this.txtTotal.Width = 0.8070866F;
            // 
            // cell1
            // 
            this.cell1.DataField = "CustomerCode";
            this.cell1.DistinctField = "";
            this.cell1.Height = 0.1875F;
            this.cell1.Left = 0.03937008F;
            this.cell1.LineSpacing = 2F;
            this.cell1.MultiLine = false;
            this.cell1.Name = "cell1";
            this.cell1.OutputFormat = "";
            this.cell1.Style = "color: Black; font-size: 9pt; text-align: center; vertical-align: middle; white-spac" +
    "e: nowrap; ddo-wrap-mode: nowrap";
            this.cell1.SummaryGroup = "";
            this.cell1.Text = "XXXXXXXX";
            this.cell1.Top = 0.0625F;
            this.cell1.Width = 0.6692914F;
            // 
            // txtBestDiscount
            // 
            this.txtBestDiscount.DataField = "Fee";
            this.txtBestDiscount.Height = 0.1875F;
            this.txtBestDiscount.Left = 8.562992F;
            this.txtBestDiscount.LineSpacing = 2F;
            this.txtBestDiscount.Name = "txtBestDiscount";
            this.txtBestDiscount.OutputFormat = "c";
            this.txtBestDiscount.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.txtBestDiscount.Text = "Fee";
            this.txtBestDiscount.Top = 0.06732284F;
            this.txtBestDiscount.Width = 0.7086614F;
            // 
            // textBox6
            // 
            this.textBox6.DataField = "Offset";
            this.textBox6.Height = 0.1875F;
            this.textBox6.Left = 9.350394F;
            this.textBox6.LineSpacing = 2F;
            this.textBox6.Name = "textBox6";
            this.textBox6.OutputFormat = "c";
            this.textBox6.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middl" +
    "e; white-space: nowrap; ddo-char-set: 128";
            this.textBox6.Text = "Offset";
            this.textBox6.Top = 0.05748031F;
            this.textBox6.Width = 0.7086614F;
            // 
            // line17
            // 
            this.line17.Height = 0.2559055F;
            this.line17.Left = 0F;
            this.line17.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line17.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line17.LineWeight = 1F;
            this.line17.Name = "line17";
            this.line17.Top = 0F;
            this.line17.Width = 0F;
            this.line17.X1 = 0F;
            this.line17.X2 = 0F;
            this.line17.Y1 = 0F;
            this.line17.Y2 = 0.2559055F;
            // 
            // line20
            // 
            this.line20.Height = 0.2559055F;
            this.line20.Left = 0.7283465F;
            this.line20.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line20.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line20.LineWeight = 1F;
            this.line20.Name = "line20";
            this.line20.Top = 0F;
            this.line20.Width = 0F;
            this.line20.X1 = 0.7283465F;
            this.line20.X2 = 0.7283465F;
            this.line20.Y1 = 0F;
            this.line20.Y2 = 0.2559055F;
            // 
            // line21
            // 
            this.line21.Height = 0.2559055F;
            this.line21.Left = 2.913386F;
            this.line21.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line21.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line21.LineWeight = 1F;
            this.line21.Name = "line21";
            this.line21.Top = 0F;
            this.line21.Width = 0F;
            this.line21.X1 = 2.913386F;
            this.line21.X2 = 2.913386F;
            this.line21.Y1 = 0F;
            this.line21.Y2 = 0.2559055F;
            // 
            // line22
            // 
            this.line22.Height = 0.2559055F;
            this.line22.Left = 4.015748F;
            this.line22.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line22.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line22.LineWeight = 1F;
            this.line22.Name = "line22";
            this.line22.Top = 0F;
            this.line22.Width = 0F;
            this.line22.X1 = 4.015748F;
            this.line22.X2 = 4.015748F;
            this.line22.Y1 = 0F;
            this.line22.Y2 = 0.2559055F;
            // 
            // line23
            // 
            this.line23.Height = 0.2559055F;
            this.line23.Left = 5.157481F;
            this.line23.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line23.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line23.LineWeight = 1F;
            this.line23.Name = "line23";
            this.line23.Top = 0F;
            this.line23.Width = 0F;
            this.line23.X1 = 5.157481F;
            this.line23.X2 = 5.157481F;
            this.line23.Y1 = 0F;
            this.line23.Y2 = 0.2559055F;
            // 
            // line25
            // 
            this.line25.Height = 0.2559055F;
            this.line25.Left = 6.043307F;
            this.line25.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line25.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line25.LineWeight = 1F;
            this.line25.Name = "line25";
            this.line25.Top = 0F;
            this.line25.Width = 0F;
            this.line25.X1 = 6.043307F;
            this.line25.X2 = 6.043307F;
            this.line25.Y1 = 0F;
            this.line25.Y2 = 0.2559055F;
            // 
            // line27
            // 
            this.line27.Height = 0.2559055F;
            this.line27.Left = 6.929134F;
            this.line27.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line27.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line27.LineWeight = 1F;
            this.line27.Name = "line27";
            this.line27.Top = 0F;
            this.line27.Width = 0F;
            this.line27.X1 = 6.929134F;
            this.line27.X2 = 6.929134F;
            this.line27.Y1 = 0F;
            this.line27.Y2 = 0.2559055F;
            // 
            // line28
            // 
            this.line28.Height = 0.2559055F;
            this.line28.Left = 7.73622F;
            this.line28.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line28.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line28.LineWeight = 1F;
            this.line28.Name = "line28";
            this.line28.Top = 0F;
            this.line28.Width = 0F;
            this.line28.X1 = 7.73622F;
            this.line28.X2 = 7.73622F;
            this.line28.Y1 = 0F;
            this.line28.Y2 = 0.2559055F;
            // 
            // line31
            // 
            this.line31.Height = 0.2559055F;
            this.line31.Left = 8.535434F;
            this.line31.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line31.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line31.LineWeight = 1F;
            this.line31.Name = "line31";
            this.line31.Top = 0F;
            this.line31.Width = 0F;
            this.line31.X1 = 8.535434F;
            this.line31.X2 = 8.535434F;
            this.line31.Y1 = 0F;
            this.line31.Y2 = 0.2559055F;
            // 
            // line33
            // 
            this.line33.Height = 0.2559055F;
            this.line33.Left = 9.311024F;
            this.line33.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line33.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line33.LineWeight = 1F;
            this.line33.Name = "line33";
            this.line33.Top = 0F;
            this.line33.Width = 0F;
            this.line33.X1 = 9.311024F;
            this.line33.X2 = 9.311024F;
            this.line33.Y1 = 0F;
            this.line33.Y2 = 0.2559055F;
            // 
            // line35
            // 
            this.line35.Height = 0.2559055F;
            this.line35.Left = 10.07874F;
            this.line35.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line35.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line35.LineWeight = 1F;
            this.line35.Name = "line35";
            this.line35.Top = 0F;
            this.line35.Width = 0F;
            this.line35.X1 = 10.07874F;
            this.line35.X2 = 10.07874F;
            this.line35.Y1 = 0F;
            this.line35.Y2 = 0.2559055F;
            // 
            // line37
            // 
            this.line37.Height = 0.2559055F;
            this.line37.Left = 10.94488F;
            this.line37.LineColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.line37.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.line37.LineWeight = 1F;
            this.line37.Name = "line37";
            this.line37.Top = 0F;
            this.line37.Width = 0F;
            this.line37.X1 = 10.94488F;
            this.line37.X2 = 10.94488F;
            this.line37.Y1 = 0F;
            this.line37.Y2 = 0.2559055F;
            // 
            // SalesSummary2Report
            // 
            this.Culture = new System.Globalization.CultureInfo("ja-JP");
            this.PageSettings.DefaultPaperSize = false;
            this.PageSettings.Margins.Bottom = 0.3937007F;
            this.PageSettings.Margins.Left = 0.3937008F;
            this.PageSettings.Margins.Right = 0.1968504F;
            this.PageSettings.Margins.Top = 0.3937007F;
            this.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape;
            this.PageSettings.PaperHeight = 11.69291F;
            this.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4;
            this.PageSettings.PaperWidth = 8.267716F;
            this.PrintWidth = 10.94488F;
            this.Sections.Add(this.PageHeader);
            this.Sections.Add(this.SumHeader);
            this.Sections.Add(this.Detail);
            this.Sections.Add(this.SumFooter);
            this.Sections.Add(this.PageFooter);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt;" +
            " color: Black; font-family: MS UI Gothic; ddo-char-set: 128; text-align: left", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"));
            this.DataInitialize += new System.EventHandler(this.Report_DataInitialize);
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblReceiptPerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDeliverPerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSales)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTranfor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTotal)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.label1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBoxSales)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtReceiptName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDeliverName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTransfor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSales)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTotal)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cell1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBestDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

        }
        #endregion

        private GrapeCity.ActiveReports.SectionReportModel.Label lblTitle;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPeriodValue;
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riSubmitDate;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblCreated;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblDate;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblAccountCode;
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riPage;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPeriodString;
        private GrapeCity.ActiveReports.SectionReportModel.Line LineCondition1;
        private GrapeCity.ActiveReports.SectionReportModel.Line LineCondition2;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblReceiptPerson;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblDeliverPerson;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblSales;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblDiscount;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTax;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTranfor;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTotal;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtReceiptName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtAccountCode;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDeliverName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtTransfor;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtSales;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtTax;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDiscount;
        private GrapeCity.ActiveReports.SectionReportModel.Line Line1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtTotal;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox cell1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtBestDiscount;
        private GrapeCity.ActiveReports.SectionReportModel.Line line2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox3;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox4;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox5;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBoxSales;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox7;
        private GrapeCity.ActiveReports.SectionReportModel.Label label1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox8;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox6;
        private GrapeCity.ActiveReports.SectionReportModel.Line line3;
        private GrapeCity.ActiveReports.SectionReportModel.Line line4;
        private GrapeCity.ActiveReports.SectionReportModel.Line line6;
        private GrapeCity.ActiveReports.SectionReportModel.Line line7;
        private GrapeCity.ActiveReports.SectionReportModel.Line line8;
        private GrapeCity.ActiveReports.SectionReportModel.Line line9;
        private GrapeCity.ActiveReports.SectionReportModel.Line line10;
        private GrapeCity.ActiveReports.SectionReportModel.Line line11;
        private GrapeCity.ActiveReports.SectionReportModel.Line line12;
        private GrapeCity.ActiveReports.SectionReportModel.Line line13;
        private GrapeCity.ActiveReports.SectionReportModel.Line line14;
        private GrapeCity.ActiveReports.SectionReportModel.Line line15;
        private GrapeCity.ActiveReports.SectionReportModel.Line line16;
        private GrapeCity.ActiveReports.SectionReportModel.Line line5;
        private GrapeCity.ActiveReports.SectionReportModel.Line line17;
        private GrapeCity.ActiveReports.SectionReportModel.Line line18;
        private GrapeCity.ActiveReports.SectionReportModel.Line line39;
        private GrapeCity.ActiveReports.SectionReportModel.Line line19;
        private GrapeCity.ActiveReports.SectionReportModel.Line line20;
        private GrapeCity.ActiveReports.SectionReportModel.Line line21;
        private GrapeCity.ActiveReports.SectionReportModel.Line line22;
        private GrapeCity.ActiveReports.SectionReportModel.Line line23;
        private GrapeCity.ActiveReports.SectionReportModel.Line line24;
        private GrapeCity.ActiveReports.SectionReportModel.Line line25;
        private GrapeCity.ActiveReports.SectionReportModel.Line line26;
        private GrapeCity.ActiveReports.SectionReportModel.Line line27;
        private GrapeCity.ActiveReports.SectionReportModel.Line line28;
        private GrapeCity.ActiveReports.SectionReportModel.Line line29;
        private GrapeCity.ActiveReports.SectionReportModel.Line line30;
        private GrapeCity.ActiveReports.SectionReportModel.Line line32;
        private GrapeCity.ActiveReports.SectionReportModel.Line line34;
        private GrapeCity.ActiveReports.SectionReportModel.Line line36;
        private GrapeCity.ActiveReports.SectionReportModel.Line line38;
        private GrapeCity.ActiveReports.SectionReportModel.Line line31;
        private GrapeCity.ActiveReports.SectionReportModel.Line line33;
        private GrapeCity.ActiveReports.SectionReportModel.Line line35;
        private GrapeCity.ActiveReports.SectionReportModel.Line line37;
        #endregion
    }
}
