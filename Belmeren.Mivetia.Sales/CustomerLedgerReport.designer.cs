namespace Belmeren.Mivetia.Sales
{
    partial class CustomerLedgerReport
    {
        private GrapeCity.ActiveReports.SectionReportModel.PageHeader PageHeader;
        private GrapeCity.ActiveReports.SectionReportModel.GroupHeader SumHeader;
        private GrapeCity.ActiveReports.SectionReportModel.Detail Detail;
        private GrapeCity.ActiveReports.SectionReportModel.GroupFooter SumFooter;
        private GrapeCity.ActiveReports.SectionReportModel.PageFooter PageFooter;
        private System.ComponentModel.IContainer components;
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
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCustomerCode;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCustomerName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPayway;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCloseDay;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPayDay;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPeriod;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblDeliverPerson;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblKm;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblType;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblSales;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblDiscount;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTax;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTranfor;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTotal;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblRider;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label1;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtReceiptName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtAccountCode;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDeliverName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtTransfor;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtKm;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtType;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtSales;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtTax;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDiscount;
        private GrapeCity.ActiveReports.SectionReportModel.Line Line1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtTotal;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox8;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDate;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtShirai;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtBestDiscount;
        private GrapeCity.ActiveReports.SectionReportModel.Line line2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox3;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox4;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox5;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBoxSales;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox7;

        /// <summary>
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指す。場合は false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region ActiveReport Designer で生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(CustomerLedgerReport));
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
            this.txtCustomerCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtCustomerName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtPayway = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtCloseDay = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtPayDay = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtPeriod = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblDeliverPerson = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblKm = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblType = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblSales = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblDiscount = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTax = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTranfor = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTotal = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblRider = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label1 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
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
            this.PageFooter = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            this.Detail = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.txtReceiptName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtAccountCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtDeliverName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtTransfor = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtKm = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtType = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtSales = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtTax = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtDiscount = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.Line1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.txtTotal = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox8 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtDate = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtShirai = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtBestDiscount = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblReceiptPerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPayway)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCloseDay)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPayDay)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPeriod)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDeliverPerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblKm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblType)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSales)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDiscount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTranfor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTotal)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRider)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBoxSales)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtReceiptName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDeliverName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTransfor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtKm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtType)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSales)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDiscount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTotal)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShirai)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBestDiscount)).BeginInit();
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
            this.txtCustomerCode,
            this.txtCustomerName,
            this.txtPayway,
            this.txtCloseDay,
            this.txtPayDay,
            this.txtPeriod,
            this.lblDeliverPerson,
            this.lblKm,
            this.lblType,
            this.lblSales,
            this.lblDiscount,
            this.lblTax,
            this.lblTranfor,
            this.lblTotal,
            this.lblRider,
            this.Label1,
            this.Label2});
            this.PageHeader.Height = 1.698032F;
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
            this.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 15.75pt; font-weight: bold; text-align: center; text-" +
    "decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblTitle.Text = "得意先台帳";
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
            this.lblPeriodValue.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; text-" +
    "decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodValue.Text = "2000/12/28 ～ " +
    "2000/12/28";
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
            this.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; vertical-alig" +
    "n: middle; white-space: nowrap; ddo-char-set: 1";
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
            this.lblCreated.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text-d" +
    "ecoration: none; vertical-align: middle; white-space: nowrap";
            this.lblCreated.Text = "作成日時：";
            this.lblCreated.Top = 0.3125984F;
            this.lblCreated.Width = 0.6692913F;
            // 
            // lblDate
            // 
            this.lblDate.Height = 0.19F;
            this.lblDate.HyperLink = null;
            this.lblDate.Left = 0F;
            this.lblDate.Name = "lblDate";
            this.lblDate.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: left; text-decor" +
    "ation: none; vertical-align: top; white-space: nowrap";
            this.lblDate.Text = "日付";
            this.lblDate.Top = 1.5F;
            this.lblDate.Width = 0.6875F;
            // 
            // lblAccountCode
            // 
            this.lblAccountCode.Height = 0.1875F;
            this.lblAccountCode.HyperLink = null;
            this.lblAccountCode.Left = 0.875F;
            this.lblAccountCode.Name = "lblAccountCode";
            this.lblAccountCode.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: left; text-decor" +
    "ation: none; vertical-align: top; white-space: nowrap";
            this.lblAccountCode.Text = "伝票番号";
            this.lblAccountCode.Top = 1.5025F;
            this.lblAccountCode.Width = 0.625F;
            // 
            // riPage
            // 
            this.riPage.CanGrow = false;
            this.riPage.FormatString = "{PageNumber} / {PageCount}";
            this.riPage.Height = 0.1968504F;
            this.riPage.Left = 9.75F;
            this.riPage.MultiLine = false;
            this.riPage.Name = "riPage";
            this.riPage.Style = "color: Black; font-size: 9.75pt; text-align: right; vertical-align: middle; white-space: no" +
    "wrap";
            this.riPage.Top = 0.3751969F;
            this.riPage.Width = 0.7480313F;
            // 
            // lblPeriodString
            // 
            this.lblPeriodString.Height = 0.1574803F;
            this.lblPeriodString.HyperLink = null;
            this.lblPeriodString.Left = 0.0625F;
            this.lblPeriodString.MultiLine = false;
            this.lblPeriodString.Name = "lblPeriodString";
            this.lblPeriodString.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text-" +
    "decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodString.Text = "対象期間：";
            this.lblPeriodString.Top = 0.5625985F;
            this.lblPeriodString.Width = 0.6692913F;
            // 
            // LineCondition1
            // 
            this.LineCondition1.Height = 0F;
            this.LineCondition1.Left = 0.125F;
            this.LineCondition1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.DashDot;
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
            this.LineCondition2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.DashDot;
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
            this.lblReceiptPerson.Left = 2.375F;
            this.lblReceiptPerson.MultiLine = false;
            this.lblReceiptPerson.Name = "lblReceiptPerson";
            this.lblReceiptPerson.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: left; text-dec" +
    "oration: none; vertical-align: top; white-space: nowrap";
            this.lblReceiptPerson.Text = "荷受先会社名";
            this.lblReceiptPerson.Top = 1.5F;
            this.lblReceiptPerson.Width = 1.3125F;
            // 
            // txtCustomerCode
            // 
            this.txtCustomerCode.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerCode.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerCode.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerCode.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerCode.Height = 0.1968504F;
            this.txtCustomerCode.Left = 1.3125F;
            this.txtCustomerCode.Name = "txtCustomerCode";
            this.txtCustomerCode.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 2, 2, 0);
            this.txtCustomerCode.Style = "text-align: center; vertical-align: middle";
            this.txtCustomerCode.Text = "顧客コード";
            this.txtCustomerCode.Top = 0.9374016F;
            this.txtCustomerCode.Width = 0.75F;
            // 
            // txtCustomerName
            // 
            this.txtCustomerName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerName.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerName.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerName.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCustomerName.Height = 0.1968504F;
            this.txtCustomerName.Left = 2.0625F;
            this.txtCustomerName.Name = "txtCustomerName";
            this.txtCustomerName.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 2, 2, 0);
            this.txtCustomerName.Style = "vertical-align: middle";
            this.txtCustomerName.Text = "顧客名";
            this.txtCustomerName.Top = 0.9374016F;
            this.txtCustomerName.Width = 2.5F;
            // 
            // txtPayway
            // 
            this.txtPayway.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayway.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayway.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayway.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayway.Height = 0.1968504F;
            this.txtPayway.Left = 4.5625F;
            this.txtPayway.Name = "txtPayway";
            this.txtPayway.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 2, 2, 0);
            this.txtPayway.Style = "text-align: center; vertical-align: middle";
            this.txtPayway.Text = "支払方法";
            this.txtPayway.Top = 0.9374016F;
            this.txtPayway.Width = 0.9375F;
            // 
            // txtCloseDay
            // 
            this.txtCloseDay.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCloseDay.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCloseDay.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCloseDay.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCloseDay.Height = 0.1968504F;
            this.txtCloseDay.Left = 5.5F;
            this.txtCloseDay.Name = "txtCloseDay";
            this.txtCloseDay.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 2, 2, 0);
            this.txtCloseDay.Style = "text-align: center; vertical-align: middle";
            this.txtCloseDay.Text = "締日";
            this.txtCloseDay.Top = 0.9374016F;
            this.txtCloseDay.Width = 0.625F;
            // 
            // txtPayDay
            // 
            this.txtPayDay.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayDay.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayDay.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayDay.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPayDay.Height = 0.1968504F;
            this.txtPayDay.Left = 6.125F;
            this.txtPayDay.Name = "txtPayDay";
            this.txtPayDay.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 2, 2, 0);
            this.txtPayDay.Style = "text-align: center; vertical-align: middle";
            this.txtPayDay.Text = "支払日";
            this.txtPayDay.Top = 0.9374016F;
            this.txtPayDay.Width = 0.625F;
            // 
            // txtPeriod
            // 
            this.txtPeriod.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPeriod.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPeriod.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPeriod.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtPeriod.Height = 0.1968504F;
            this.txtPeriod.Left = 6.75F;
            this.txtPeriod.Name = "txtPeriod";
            this.txtPeriod.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 2, 2, 0);
            this.txtPeriod.Style = "text-align: center; vertical-align: middle";
            this.txtPeriod.Text = "期日";
            this.txtPeriod.Top = 0.9374016F;
            this.txtPeriod.Width = 2.125F;
            // 
            // lblDeliverPerson
            // 
            this.lblDeliverPerson.Height = 0.19F;
            this.lblDeliverPerson.HyperLink = null;
            this.lblDeliverPerson.Left = 3.6875F;
            this.lblDeliverPerson.MultiLine = false;
            this.lblDeliverPerson.Name = "lblDeliverPerson";
            this.lblDeliverPerson.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: left; text-dec" +
    "oration: none; vertical-align: top; white-space: nowrap";
            this.lblDeliverPerson.Text = "荷届先会社名";
            this.lblDeliverPerson.Top = 1.5F;
            this.lblDeliverPerson.Width = 1.31F;
            // 
            // lblKm
            // 
            this.lblKm.Height = 0.1875F;
            this.lblKm.HyperLink = null;
            this.lblKm.Left = 5F;
            this.lblKm.Name = "lblKm";
            this.lblKm.Style = "font-size: 9pt; text-align: center";
            this.lblKm.Text = "数量";
            this.lblKm.Top = 1.5025F;
            this.lblKm.Width = 0.3125F;
            // 
            // lblType
            // 
            this.lblType.Height = 0.1875F;
            this.lblType.HyperLink = null;
            this.lblType.Left = 5.625F;
            this.lblType.Name = "lblType";
            this.lblType.Style = "font-size: 9pt";
            this.lblType.Text = "種別";
            this.lblType.Top = 1.5025F;
            this.lblType.Width = 0.375F;
            // 
            // lblSales
            // 
            this.lblSales.Height = 0.1875F;
            this.lblSales.HyperLink = null;
            this.lblSales.Left = 6.318504F;
            this.lblSales.Name = "lblSales";
            this.lblSales.Style = "font-size: 9pt; text-align: right";
            this.lblSales.Text = "売上";
            this.lblSales.Top = 1.5025F;
            this.lblSales.Width = 0.6791345F;
            // 
            // lblDiscount
            // 
            this.lblDiscount.Height = 0.1875F;
            this.lblDiscount.HyperLink = null;
            this.lblDiscount.Left = 7.013741F;
            this.lblDiscount.Name = "lblDiscount";
            this.lblDiscount.Style = "font-size: 9pt; text-align: right";
            this.lblDiscount.Text = "値引";
            this.lblDiscount.Top = 1.5025F;
            this.lblDiscount.Width = 0.5625F;
            // 
            // lblTax
            // 
            this.lblTax.Height = 0.1875F;
            this.lblTax.HyperLink = null;
            this.lblTax.Left = 7.576241F;
            this.lblTax.Name = "lblTax";
            this.lblTax.Style = "font-size: 9pt; text-align: right";
            this.lblTax.Text = "消費税";
            this.lblTax.Top = 1.5025F;
            this.lblTax.Width = 0.5625F;
            // 
            // lblTranfor
            // 
            this.lblTranfor.Height = 0.1875F;
            this.lblTranfor.HyperLink = null;
            this.lblTranfor.Left = 8.178741F;
            this.lblTranfor.Name = "lblTranfor";
            this.lblTranfor.Style = "font-size: 9pt; text-align: center";
            this.lblTranfor.Text = "立替";
            this.lblTranfor.Top = 1.5025F;
            this.lblTranfor.Width = 0.5625F;
            // 
            // lblTotal
            // 
            this.lblTotal.Height = 0.1875F;
            this.lblTotal.HyperLink = null;
            this.lblTotal.Left = 9.326241F;
            this.lblTotal.Name = "lblTotal";
            this.lblTotal.Style = "font-size: 9pt; text-align: right";
            this.lblTotal.Text = "合計";
            this.lblTotal.Top = 1.5025F;
            this.lblTotal.Width = 0.68F;
            // 
            // lblRider
            // 
            this.lblRider.Height = 0.188F;
            this.lblRider.HyperLink = null;
            this.lblRider.Left = 10.07874F;
            this.lblRider.Name = "lblRider";
            this.lblRider.Style = "font-size: 9pt";
            this.lblRider.Text = "配送者";
            this.lblRider.Top = 1.50013F;
            this.lblRider.Width = 0.7086614F;
            // 
            // Label1
            // 
            this.Label1.Height = 0.1875F;
            this.Label1.HyperLink = null;
            this.Label1.Left = 1.6875F;
            this.Label1.Name = "Label1";
            this.Label1.Style = "font-family: MS UI Gothic; font-size: 9pt; font-weight: normal; text-align: left; text-deco" +
    "ration: none; vertical-align: top; white-space: nowrap";
            this.Label1.Text = "支払方法";
            this.Label1.Top = 1.5025F;
            this.Label1.Width = 0.5625F;
            // 
            // Label2
            // 
            this.Label2.Height = 0.1875F;
            this.Label2.HyperLink = null;
            this.Label2.Left = 8.763741F;
            this.Label2.Name = "Label2";
            this.Label2.Style = "font-size: 9pt; text-align: right";
            this.Label2.Text = "出精値引";
            this.Label2.Top = 1.5025F;
            this.Label2.Width = 0.5625F;
            // 
            // SumHeader
            // 
            this.SumHeader.Height = 0.2F;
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
            this.textBox7});
            this.SumFooter.Height = 0.2508858F;
            this.SumFooter.Name = "SumFooter";
            // 
            // line2
            // 
            this.line2.Height = 0F;
            this.line2.Left = 0F;
            this.line2.LineWeight = 0.8F;
            this.line2.Name = "line2";
            this.line2.Top = 0F;
            this.line2.Width = 10.93858F;
            this.line2.X1 = 0F;
            this.line2.X2 = 10.93858F;
            this.line2.Y1 = 0F;
            this.line2.Y2 = 0F;
            // 
            // textBox2
            // 
            this.textBox2.DataField = "Total";
            this.textBox2.DistinctField = "";
            this.textBox2.Height = 0.1875F;
            this.textBox2.Left = 9.326379F;
            this.textBox2.LineSpacing = 2F;
            this.textBox2.Name = "textBox2";
            this.textBox2.OutputFormat = resources.GetString("textBox2.OutputFormat");
            this.textBox2.Style = "color: Black; font-family: MS UI Gothic; font-size: 9pt; text-align: right; ddo-char-set:" +
    " 128";
            this.textBox2.SummaryGroup = "";
            this.textBox2.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox2.Text = "cell12";
            this.textBox2.Top = 0.06338583F;
            this.textBox2.Width = 0.68F;
            // 
            // textBox1
            // 
            this.textBox1.DataField = "BestDiscount";
            this.textBox1.DistinctField = "";
            this.textBox1.Height = 0.1875F;
            this.textBox1.Left = 8.741339F;
            this.textBox1.LineSpacing = 2F;
            this.textBox1.Name = "textBox1";
            this.textBox1.OutputFormat = resources.GetString("textBox1.OutputFormat");
            this.textBox1.Style = "color: Black; font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align" +
    ": top; white-space: nowrap; ddo-char-set: 128";
            this.textBox1.SummaryGroup = "";
            this.textBox1.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox1.Text = "cell11";
            this.textBox1.Top = 0.06338583F;
            this.textBox1.Width = 0.5625F;
            // 
            // textBox3
            // 
            this.textBox3.DataField = "Advance";
            this.textBox3.Height = 0.1875F;
            this.textBox3.Left = 8.178741F;
            this.textBox3.LineSpacing = 2F;
            this.textBox3.Name = "textBox3";
            this.textBox3.OutputFormat = resources.GetString("textBox3.OutputFormat");
            this.textBox3.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-" +
    "space: nowrap; ddo-char-set: 128";
            this.textBox3.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox3.Text = "cell10";
            this.textBox3.Top = 0.06338583F;
            this.textBox3.Width = 0.5625F;
            // 
            // textBox4
            // 
            this.textBox4.DataField = "Tax";
            this.textBox4.Height = 0.1875F;
            this.textBox4.Left = 7.576378F;
            this.textBox4.LineSpacing = 2F;
            this.textBox4.Name = "textBox4";
            this.textBox4.OutputFormat = resources.GetString("textBox4.OutputFormat");
            this.textBox4.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-" +
    "space: nowrap; ddo-char-set: 128";
            this.textBox4.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox4.Text = "cell9";
            this.textBox4.Top = 0.06338583F;
            this.textBox4.Width = 0.5625F;
            // 
            // textBox5
            // 
            this.textBox5.DataField = "Discount";
            this.textBox5.Height = 0.1875F;
            this.textBox5.Left = 7.007874F;
            this.textBox5.LineSpacing = 2F;
            this.textBox5.Name = "textBox5";
            this.textBox5.OutputFormat = resources.GetString("textBox5.OutputFormat");
            this.textBox5.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-" +
    "space: nowrap; ddo-char-set: 128";
            this.textBox5.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal;
            this.textBox5.Text = "cell8";
            this.textBox5.Top = 0.06338583F;
            this.textBox5.Width = 0.5625F;
            // 
            // textBoxSales
            // 
            this.textBoxSales.DistinctField = "";
            this.textBoxSales.Height = 0.1875F;
            this.textBoxSales.Left = 6.318504F;
            this.textBoxSales.LineSpacing = 2F;
            this.textBoxSales.Name = "textBoxSales";
            this.textBoxSales.OutputFormat = resources.GetString("textBoxSales.OutputFormat");
            this.textBoxSales.Style = "color: Black; font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align" +
    ": top; white-space: nowrap; ddo-char-set: 128";
            this.textBoxSales.SummaryGroup = "";
            this.textBoxSales.Text = "cell7";
            this.textBoxSales.Top = 0.06338583F;
            this.textBoxSales.Width = 0.6791345F;
            // 
            // textBox7
            // 
            this.textBox7.Height = 0.1875F;
            this.textBox7.Left = 5.374804F;
            this.textBox7.LineSpacing = 2F;
            this.textBox7.Name = "textBox7";
            this.textBox7.OutputFormat = resources.GetString("textBox7.OutputFormat");
            this.textBox7.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: top; white-sp" +
    "ace: nowrap; ddo-char-set: 128";
            this.textBox7.Text = "【 総 合 計 】";
            this.textBox7.Top = 0.06338583F;
            this.textBox7.Width = 0.9242132F;
            // 
            // PageFooter
            // 
            this.PageFooter.Height = 0.6299213F;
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
            this.txtKm,
            this.txtType,
            this.txtSales,
            this.txtTax,
            this.txtDiscount,
            this.Line1,
            this.txtTotal,
            this.TextBox8,
            this.txtDate,
            this.txtShirai,
            this.txtBestDiscount});
            this.Detail.Height = 0.2505984F;
            this.Detail.Name = "Detail";
            this.Detail.RepeatToFill = true;
            this.Detail.Format += new System.EventHandler(this.Detail_Format);
            // 
            // txtReceiptName
            // 
            this.txtReceiptName.DataField = "Receipt";
            this.txtReceiptName.Height = 0.1875F;
            this.txtReceiptName.Left = 2.375F;
            this.txtReceiptName.LineSpacing = 2F;
            this.txtReceiptName.Name = "txtReceiptName";
            this.txtReceiptName.OutputFormat = resources.GetString("txtReceiptName.OutputFormat");
            this.txtReceiptName.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: top; white-s" +
    "pace: nowrap; ddo-char-set: 128";
            this.txtReceiptName.Text = "cell3";
            this.txtReceiptName.Top = 0.0625F;
            this.txtReceiptName.Width = 1.25F;
            // 
            // txtAccountCode
            // 
            this.txtAccountCode.DataField = "OrderCode";
            this.txtAccountCode.Height = 0.1875F;
            this.txtAccountCode.Left = 0.75F;
            this.txtAccountCode.LineSpacing = 2F;
            this.txtAccountCode.Name = "txtAccountCode";
            this.txtAccountCode.OutputFormat = resources.GetString("txtAccountCode.OutputFormat");
            this.txtAccountCode.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: center; vertical-align: top; white" +
    "-space: nowrap; ddo-char-set: 128";
            this.txtAccountCode.Text = "cell2";
            this.txtAccountCode.Top = 0.0625F;
            this.txtAccountCode.Width = 0.8125F;
            // 
            // txtDeliverName
            // 
            this.txtDeliverName.DataField = "Deliver";
            this.txtDeliverName.Height = 0.1875F;
            this.txtDeliverName.Left = 3.6875F;
            this.txtDeliverName.LineSpacing = 2F;
            this.txtDeliverName.Name = "txtDeliverName";
            this.txtDeliverName.OutputFormat = resources.GetString("txtDeliverName.OutputFormat");
            this.txtDeliverName.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: top; white-s" +
    "pace: nowrap; ddo-char-set: 128";
            this.txtDeliverName.Text = "cell4";
            this.txtDeliverName.Top = 0.0625F;
            this.txtDeliverName.Width = 1.25F;
            // 
            // txtTransfor
            // 
            this.txtTransfor.DataField = "Advance";
            this.txtTransfor.Height = 0.1875F;
            this.txtTransfor.Left = 8.178741F;
            this.txtTransfor.LineSpacing = 2F;
            this.txtTransfor.Name = "txtTransfor";
            this.txtTransfor.OutputFormat = resources.GetString("txtTransfor.OutputFormat");
            this.txtTransfor.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-" +
    "space: nowrap; ddo-char-set: 128";
            this.txtTransfor.Text = "cell10";
            this.txtTransfor.Top = 0.0625F;
            this.txtTransfor.Width = 0.5625F;
            // 
            // txtKm
            // 
            this.txtKm.DataField = "Count";
            this.txtKm.Height = 0.1875F;
            this.txtKm.Left = 5F;
            this.txtKm.LineSpacing = 2F;
            this.txtKm.Name = "txtKm";
            this.txtKm.OutputFormat = resources.GetString("txtKm.OutputFormat");
            this.txtKm.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: center; vertical-align: top; white-s" +
    "pace: nowrap; ddo-char-set: 128";
            this.txtKm.Text = "cell5";
            this.txtKm.Top = 0.0625F;
            this.txtKm.Width = 0.3125F;
            // 
            // txtType
            // 
            this.txtType.DataField = "SalesName";
            this.txtType.Height = 0.1875F;
            this.txtType.Left = 5.375F;
            this.txtType.LineSpacing = 2F;
            this.txtType.Name = "txtType";
            this.txtType.OutputFormat = resources.GetString("txtType.OutputFormat");
            this.txtType.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: left; vertical-align: top; white-sp" +
    "ace: nowrap; ddo-char-set: 128";
            this.txtType.Text = "cell6";
            this.txtType.Top = 0.0625F;
            this.txtType.Width = 0.9242131F;
            // 
            // txtSales
            // 
            this.txtSales.DataField = "Sales";
            this.txtSales.Height = 0.1875F;
            this.txtSales.Left = 6.318504F;
            this.txtSales.LineSpacing = 2F;
            this.txtSales.Name = "txtSales";
            this.txtSales.OutputFormat = resources.GetString("txtSales.OutputFormat");
            this.txtSales.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-s" +
    "pace: nowrap; ddo-char-set: 128";
            this.txtSales.Text = "cell7";
            this.txtSales.Top = 0.0625F;
            this.txtSales.Width = 0.6791345F;
            // 
            // txtTax
            // 
            this.txtTax.DataField = "Tax";
            this.txtTax.Height = 0.1875F;
            this.txtTax.Left = 7.576241F;
            this.txtTax.LineSpacing = 2F;
            this.txtTax.Name = "txtTax";
            this.txtTax.OutputFormat = resources.GetString("txtTax.OutputFormat");
            this.txtTax.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-s" +
    "pace: nowrap; ddo-char-set: 128";
            this.txtTax.Text = "cell9";
            this.txtTax.Top = 0.0625F;
            this.txtTax.Width = 0.5625F;
            // 
            // txtDiscount
            // 
            this.txtDiscount.DataField = "Discount";
            this.txtDiscount.Height = 0.1875F;
            this.txtDiscount.Left = 7.013741F;
            this.txtDiscount.LineSpacing = 2F;
            this.txtDiscount.Name = "txtDiscount";
            this.txtDiscount.OutputFormat = resources.GetString("txtDiscount.OutputFormat");
            this.txtDiscount.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-s" +
    "pace: nowrap; ddo-char-set: 128";
            this.txtDiscount.Text = "cell8";
            this.txtDiscount.Top = 0.0625F;
            this.txtDiscount.Width = 0.5625F;
            // 
            // Line1
            // 
            this.Line1.Height = 0F;
            this.Line1.Left = 0F;
            this.Line1.LineWeight = 0.8F;
            this.Line1.Name = "Line1";
            this.Line1.Top = 0F;
            this.Line1.Width = 10.93874F;
            this.Line1.X1 = 0F;
            this.Line1.X2 = 10.93874F;
            this.Line1.Y1 = 0F;
            this.Line1.Y2 = 0F;
            // 
            // txtTotal
            // 
            this.txtTotal.DataField = "Total";
            this.txtTotal.Height = 0.1875F;
            this.txtTotal.Left = 9.326241F;
            this.txtTotal.LineSpacing = 2F;
            this.txtTotal.Name = "txtTotal";
            this.txtTotal.OutputFormat = resources.GetString("txtTotal.OutputFormat");
            this.txtTotal.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; ddo-char-set: 128";
            this.txtTotal.Text = "cell12";
            this.txtTotal.Top = 0.0625F;
            this.txtTotal.Width = 0.68F;
            // 
            // TextBox8
            // 
            this.TextBox8.DataField = "Driver";
            this.TextBox8.Height = 0.188F;
            this.TextBox8.Left = 10.07874F;
            this.TextBox8.LineSpacing = 2F;
            this.TextBox8.Name = "TextBox8";
            this.TextBox8.Style = "font-size: 9pt";
            this.TextBox8.Text = "cell14";
            this.TextBox8.Top = 0.06200001F;
            this.TextBox8.Width = 0.7086614F;
            // 
            // txtDate
            // 
            this.txtDate.DataField = "AccountDate";
            this.txtDate.Height = 0.1875F;
            this.txtDate.Left = 0F;
            this.txtDate.LineSpacing = 2F;
            this.txtDate.MultiLine = false;
            this.txtDate.Name = "txtDate";
            this.txtDate.OutputFormat = resources.GetString("txtDate.OutputFormat");
            this.txtDate.Style = "font-size: 9pt";
            this.txtDate.Text = "cell1";
            this.txtDate.Top = 0.0625F;
            this.txtDate.Width = 0.6875F;
            // 
            // txtShirai
            // 
            this.txtShirai.DataField = "PaymentName";
            this.txtShirai.Height = 0.1875F;
            this.txtShirai.Left = 1.5625F;
            this.txtShirai.LineSpacing = 2F;
            this.txtShirai.Name = "txtShirai";
            this.txtShirai.OutputFormat = resources.GetString("txtShirai.OutputFormat");
            this.txtShirai.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: center; vertical-align: top; white" +
    "-space: nowrap; ddo-char-set: 128";
            this.txtShirai.Text = "shiharai";
            this.txtShirai.Top = 0.0625F;
            this.txtShirai.Width = 0.75F;
            // 
            // txtBestDiscount
            // 
            this.txtBestDiscount.DataField = "BestDiscount";
            this.txtBestDiscount.Height = 0.1875F;
            this.txtBestDiscount.Left = 8.763741F;
            this.txtBestDiscount.LineSpacing = 2F;
            this.txtBestDiscount.Name = "txtBestDiscount";
            this.txtBestDiscount.OutputFormat = resources.GetString("txtBestDiscount.OutputFormat");
            this.txtBestDiscount.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: top; white-" +
    "space: nowrap; ddo-char-set: 128";
            this.txtBestDiscount.Text = "cell11";
            this.txtBestDiscount.Top = 0.0625F;
            this.txtBestDiscount.Width = 0.5625F;
            // 
            // CustomerLedgerReport
            // 
            this.MasterReport = false;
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
            this.PrintWidth = 10.82677F;
            this.Sections.Add(this.PageHeader);
            this.Sections.Add(this.SumHeader);
            this.Sections.Add(this.Detail);
            this.Sections.Add(this.SumFooter);
            this.Sections.Add(this.PageFooter);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; c" +
                        "olor: Black; font-family: MS UI Gothic; ddo-char-set: 128; text-align: left", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"));
            this.DataInitialize += Report_DataInitialize;
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblReceiptPerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPayway)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCloseDay)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPayDay)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPeriod)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDeliverPerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblKm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblType)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSales)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTranfor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTotal)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRider)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBoxSales)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtReceiptName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDeliverName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTransfor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtKm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtType)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSales)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTotal)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShirai)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBestDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

        }

        #endregion
    }
}
