namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// 完了実績帳票
    /// </summary>
    partial class CompleteOrdersReport
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region ActiveReport デザイナーで生成されたコード

        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riPage;
        private GrapeCity.ActiveReports.SectionReportModel.PageHeader PageHeader;
        private GrapeCity.ActiveReports.SectionReportModel.GroupHeader SumHeader;
        private GrapeCity.ActiveReports.SectionReportModel.Detail Detail;
        private GrapeCity.ActiveReports.SectionReportModel.GroupFooter SumFooter;
        private GrapeCity.ActiveReports.SectionReportModel.PageFooter PageFooter;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTitle;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerNumber;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerReceiptDate;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerReceiptAddress;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerDeliverDate;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerDeliverAddress;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerCompany;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerOrderCode;
        private GrapeCity.ActiveReports.SectionReportModel.Label headerDriverName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textNumber;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textDriverName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox15;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox16;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox17;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox14;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textOrderCode;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox1;
        private GrapeCity.ActiveReports.SectionReportModel.Label label1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textBox3;
        private GrapeCity.ActiveReports.SectionReportModel.Label label2;
        private GrapeCity.ActiveReports.SectionReportModel.Label labelFinishDate;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textFinishedDate;
        private GrapeCity.ActiveReports.SectionReportModel.Shape shapeSeal;
        private GrapeCity.ActiveReports.SectionReportModel.Line lineSeal1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textSumTitle;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox textSumTime;

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディタで変更しないでください。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CompleteOrdersReport));
            this.Detail = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.textBox15 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textNumber = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textDriverName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textOrderCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox17 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox14 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox16 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox1 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textBox3 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.PageHeader = new GrapeCity.ActiveReports.SectionReportModel.PageHeader();
            this.lblTitle = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerNumber = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerDeliverDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerOrderCode = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerDriverName = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerCompany = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerReceiptAddress = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerDeliverAddress = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.label1 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.headerReceiptDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.label2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.labelFinishDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.textFinishedDate = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.shapeSeal = new GrapeCity.ActiveReports.SectionReportModel.Shape();
            this.lineSeal1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.SumHeader = new GrapeCity.ActiveReports.SectionReportModel.GroupHeader();
            this.riPage = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.PageFooter = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            this.SumFooter = new GrapeCity.ActiveReports.SectionReportModel.GroupFooter();
            this.textSumTitle = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.textSumTime = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.textBox15)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textNumber)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textDriverName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textOrderCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox17)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox14)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox16)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerNumber)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerDeliverDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerOrderCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerDriverName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerCompany)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerReceiptAddress)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerDeliverAddress)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.label1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerReceiptDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.label2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.labelFinishDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textFinishedDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textSumTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textSumTime)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // Detail
            // 
            this.Detail.CanShrink = true;
            this.Detail.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.textBox15,
            this.textNumber,
            this.textDriverName,
            this.textOrderCode,
            this.textBox17,
            this.textBox14,
            this.textBox16,
            this.textBox1,
            this.textBox2,
            this.textBox3});
            this.Detail.Height = 0.2283466F;
            this.Detail.Name = "Detail";
            this.Detail.RepeatToFill = true;
            this.Detail.Format += new System.EventHandler(this.Detail_Format);
            // 
            // textBox15
            // 
            this.textBox15.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox15.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox15.CanGrow = false;
            this.textBox15.DataField = "EndTime";
            this.textBox15.DistinctField = "";
            this.textBox15.Height = 0.2283465F;
            this.textBox15.Left = 6.393702F;
            this.textBox15.Name = "textBox15";
            this.textBox15.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.textBox15.Style = resources.GetString("textBox15.Style");
            this.textBox15.SummaryGroup = "";
            this.textBox15.Text = "12/20";
            this.textBox15.Top = 0F;
            this.textBox15.Width = 0.472441F;
            // 
            // textNumber
            // 
            this.textNumber.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textNumber.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textNumber.CanGrow = false;
            this.textNumber.DataField = "";
            this.textNumber.DistinctField = "";
            this.textNumber.Height = 0.2283465F;
            this.textNumber.Left = 0F;
            this.textNumber.Name = "textNumber";
            this.textNumber.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.textNumber.ShrinkToFit = true;
            this.textNumber.Style = resources.GetString("textNumber.Style");
            this.textNumber.SummaryGroup = "";
            this.textNumber.Text = "1";
            this.textNumber.Top = 0F;
            this.textNumber.Width = 0.3149606F;
            // 
            // textDriverName
            // 
            this.textDriverName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textDriverName.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textDriverName.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textDriverName.CanGrow = false;
            this.textDriverName.DataField = "DriverName";
            this.textDriverName.DistinctField = "";
            this.textDriverName.Height = 0.2283465F;
            this.textDriverName.Left = 6.866142F;
            this.textDriverName.LineSpacing = 2F;
            this.textDriverName.Name = "textDriverName";
            this.textDriverName.Padding = new GrapeCity.ActiveReports.PaddingEx(4, 0, 4, 0);
            this.textDriverName.Style = resources.GetString("textDriverName.Style");
            this.textDriverName.SummaryGroup = "";
            this.textDriverName.Text = "山田 太郎";
            this.textDriverName.Top = 0F;
            this.textDriverName.Width = 0.9448824F;
            // 
            // textOrderCode
            // 
            this.textOrderCode.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textOrderCode.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textOrderCode.CanGrow = false;
            this.textOrderCode.DataField = "OrderCode";
            this.textOrderCode.DistinctField = "";
            this.textOrderCode.Height = 0.2283465F;
            this.textOrderCode.Left = 0.3149607F;
            this.textOrderCode.LineSpacing = 2F;
            this.textOrderCode.Name = "textOrderCode";
            this.textOrderCode.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.textOrderCode.Style = resources.GetString("textOrderCode.Style");
            this.textOrderCode.SummaryGroup = "";
            this.textOrderCode.Text = "J20200416-0001";
            this.textOrderCode.Top = 0F;
            this.textOrderCode.Width = 1.03937F;
            // 
            // textBox17
            // 
            this.textBox17.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox17.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox17.CanGrow = false;
            this.textBox17.DataField = "ClientName";
            this.textBox17.DistinctField = "";
            this.textBox17.Height = 0.2283465F;
            this.textBox17.Left = 1.354331F;
            this.textBox17.LineSpacing = 2F;
            this.textBox17.Name = "textBox17";
            this.textBox17.Padding = new GrapeCity.ActiveReports.PaddingEx(4, 0, 4, 0);
            this.textBox17.Style = resources.GetString("textBox17.Style");
            this.textBox17.SummaryGroup = "";
            this.textBox17.Text = "サンプル商事";
            this.textBox17.Top = 0F;
            this.textBox17.Width = 1.102362F;
            // 
            // textBox14
            // 
            this.textBox14.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox14.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox14.CanGrow = false;
            this.textBox14.DataField = "ReceiptAddress";
            this.textBox14.DistinctField = "";
            this.textBox14.Height = 0.2283465F;
            this.textBox14.Left = 2.456693F;
            this.textBox14.LineSpacing = 2F;
            this.textBox14.Name = "textBox14";
            this.textBox14.Padding = new GrapeCity.ActiveReports.PaddingEx(4, 0, 4, 0);
            this.textBox14.Style = resources.GetString("textBox14.Style");
            this.textBox14.SummaryGroup = "";
            this.textBox14.Text = "江東区木場";
            this.textBox14.Top = 1.192093E-07F;
            this.textBox14.Width = 1.259843F;
            // 
            // textBox16
            // 
            this.textBox16.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox16.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox16.CanGrow = false;
            this.textBox16.DataField = "DeliverAddress";
            this.textBox16.DistinctField = "";
            this.textBox16.Height = 0.2283465F;
            this.textBox16.Left = 3.716536F;
            this.textBox16.Name = "textBox16";
            this.textBox16.Padding = new GrapeCity.ActiveReports.PaddingEx(4, 0, 4, 0);
            this.textBox16.Style = resources.GetString("textBox16.Style");
            this.textBox16.SummaryGroup = "";
            this.textBox16.Text = "品川";
            this.textBox16.Top = 1.192093E-07F;
            this.textBox16.Width = 1.259843F;
            // 
            // textBox1
            // 
            this.textBox1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox1.CanGrow = false;
            this.textBox1.DataField = "RegistTime";
            this.textBox1.DistinctField = "";
            this.textBox1.Height = 0.2283465F;
            this.textBox1.Left = 4.976378F;
            this.textBox1.Name = "textBox1";
            this.textBox1.OutputFormat = "M/d";
            this.textBox1.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.textBox1.Style = resources.GetString("textBox1.Style");
            this.textBox1.SummaryGroup = "";
            this.textBox1.Text = "12/20";
            this.textBox1.Top = 0F;
            this.textBox1.Width = 0.4724406F;
            // 
            // textBox2
            // 
            this.textBox2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox2.CanGrow = false;
            this.textBox2.DataField = "DeliverTime";
            this.textBox2.DistinctField = "";
            this.textBox2.Height = 0.2283465F;
            this.textBox2.Left = 5.44882F;
            this.textBox2.Name = "textBox2";
            this.textBox2.OutputFormat = "M/d";
            this.textBox2.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.textBox2.Style = resources.GetString("textBox2.Style");
            this.textBox2.SummaryGroup = "";
            this.textBox2.Text = "12/20";
            this.textBox2.Top = 0F;
            this.textBox2.Width = 0.472441F;
            // 
            // textBox3
            // 
            this.textBox3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textBox3.CanGrow = false;
            this.textBox3.DataField = "ReceiptTime";
            this.textBox3.DistinctField = "";
            this.textBox3.Height = 0.2283465F;
            this.textBox3.Left = 5.92126F;
            this.textBox3.Name = "textBox3";
            this.textBox3.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.textBox3.Style = resources.GetString("textBox3.Style");
            this.textBox3.SummaryGroup = "";
            this.textBox3.Text = "12/20";
            this.textBox3.Top = 0F;
            this.textBox3.Width = 0.472441F;
            // 
            // PageHeader
            // 
            this.PageHeader.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.lblTitle,
            this.headerNumber,
            this.headerDeliverDate,
            this.headerOrderCode,
            this.headerDriverName,
            this.headerCompany,
            this.headerReceiptAddress,
            this.headerDeliverAddress,
            this.label1,
            this.headerReceiptDate,
            this.label2,
            this.labelFinishDate,
            this.textFinishedDate,
            this.shapeSeal,
            this.lineSeal1});
            this.PageHeader.Height = 1.027559F;
            this.PageHeader.Name = "PageHeader";
            // 
            // lblTitle
            // 
            this.lblTitle.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTitle.CharacterSpacing = 5F;
            this.lblTitle.DataField = "";
            this.lblTitle.Height = 0.3956693F;
            this.lblTitle.HyperLink = null;
            this.lblTitle.Left = 2.541339F;
            this.lblTitle.MultiLine = false;
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Style = resources.GetString("lblTitle.Style");
            this.lblTitle.Text = "完了実績一覧";
            this.lblTitle.Top = 0.01062992F;
            this.lblTitle.Width = 2.791733F;
            // 
            // headerNumber
            // 
            this.headerNumber.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerNumber.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerNumber.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerNumber.DataField = "";
            this.headerNumber.Height = 0.2362205F;
            this.headerNumber.HyperLink = null;
            this.headerNumber.Left = 0F;
            this.headerNumber.Name = "headerNumber";
            this.headerNumber.Style = "color: Black; font-size: 11.25pt; vertical-align: bottom";
            this.headerNumber.Text = "";
            this.headerNumber.Top = 0.7874016F;
            this.headerNumber.Width = 0.3149606F;
            // 
            // headerDeliverDate
            // 
            this.headerDeliverDate.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDeliverDate.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDeliverDate.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDeliverDate.DataField = "";
            this.headerDeliverDate.Height = 0.2362205F;
            this.headerDeliverDate.HyperLink = null;
            this.headerDeliverDate.Left = 6.393702F;
            this.headerDeliverDate.Name = "headerDeliverDate";
            this.headerDeliverDate.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.headerDeliverDate.Text = "完了";
            this.headerDeliverDate.Top = 0.7874016F;
            this.headerDeliverDate.Width = 0.472441F;
            // 
            // headerOrderCode
            // 
            this.headerOrderCode.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerOrderCode.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerOrderCode.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerOrderCode.DataField = "";
            this.headerOrderCode.Height = 0.2362205F;
            this.headerOrderCode.HyperLink = null;
            this.headerOrderCode.Left = 0.3149607F;
            this.headerOrderCode.Name = "headerOrderCode";
            this.headerOrderCode.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.headerOrderCode.Text = "伝票番号";
            this.headerOrderCode.Top = 0.7874016F;
            this.headerOrderCode.Width = 1.03937F;
            // 
            // headerDriverName
            // 
            this.headerDriverName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDriverName.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDriverName.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDriverName.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDriverName.DataField = "";
            this.headerDriverName.Height = 0.2362205F;
            this.headerDriverName.HyperLink = null;
            this.headerDriverName.Left = 6.866142F;
            this.headerDriverName.Name = "headerDriverName";
            this.headerDriverName.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.headerDriverName.Text = "ドライバー名";
            this.headerDriverName.Top = 0.7874016F;
            this.headerDriverName.Width = 0.9448824F;
            // 
            // headerCompany
            // 
            this.headerCompany.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerCompany.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerCompany.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerCompany.DataField = "";
            this.headerCompany.Height = 0.2362205F;
            this.headerCompany.HyperLink = null;
            this.headerCompany.Left = 1.354331F;
            this.headerCompany.Name = "headerCompany";
            this.headerCompany.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.headerCompany.Text = "依頼主";
            this.headerCompany.Top = 0.7874016F;
            this.headerCompany.Width = 1.102362F;
            // 
            // headerReceiptAddress
            // 
            this.headerReceiptAddress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerReceiptAddress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerReceiptAddress.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerReceiptAddress.DataField = "";
            this.headerReceiptAddress.Height = 0.2362205F;
            this.headerReceiptAddress.HyperLink = null;
            this.headerReceiptAddress.Left = 2.456693F;
            this.headerReceiptAddress.Name = "headerReceiptAddress";
            this.headerReceiptAddress.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.headerReceiptAddress.Text = "積地";
            this.headerReceiptAddress.Top = 0.7874016F;
            this.headerReceiptAddress.Width = 1.259843F;
            // 
            // headerDeliverAddress
            // 
            this.headerDeliverAddress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDeliverAddress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDeliverAddress.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerDeliverAddress.DataField = "";
            this.headerDeliverAddress.Height = 0.2362205F;
            this.headerDeliverAddress.HyperLink = null;
            this.headerDeliverAddress.Left = 3.716536F;
            this.headerDeliverAddress.Name = "headerDeliverAddress";
            this.headerDeliverAddress.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.headerDeliverAddress.Text = "卸地";
            this.headerDeliverAddress.Top = 0.7874016F;
            this.headerDeliverAddress.Width = 1.259843F;
            // 
            // label1
            // 
            this.label1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.label1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.label1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.label1.Height = 0.2362205F;
            this.label1.HyperLink = null;
            this.label1.Left = 4.976378F;
            this.label1.Name = "label1";
            this.label1.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.label1.Text = "受付";
            this.label1.Top = 0.7874016F;
            this.label1.Width = 0.472441F;
            // 
            // headerReceiptDate
            // 
            this.headerReceiptDate.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerReceiptDate.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerReceiptDate.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.headerReceiptDate.DataField = "";
            this.headerReceiptDate.Height = 0.2362205F;
            this.headerReceiptDate.HyperLink = null;
            this.headerReceiptDate.Left = 5.44882F;
            this.headerReceiptDate.Name = "headerReceiptDate";
            this.headerReceiptDate.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.headerReceiptDate.Text = "配車";
            this.headerReceiptDate.Top = 0.7874016F;
            this.headerReceiptDate.Width = 0.472441F;
            // 
            // label2
            // 
            this.label2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.label2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.label2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.label2.Height = 0.2362205F;
            this.label2.HyperLink = null;
            this.label2.Left = 5.92126F;
            this.label2.Name = "label2";
            this.label2.Style = "color: Black; font-size: 11.25pt; text-align: center; vertical-align: middle";
            this.label2.Text = "引取";
            this.label2.Top = 0.7874016F;
            this.label2.Width = 0.472441F;
            // 
            // labelFinishDate
            // 
            this.labelFinishDate.DataField = "";
            this.labelFinishDate.Height = 0.2602362F;
            this.labelFinishDate.HyperLink = null;
            this.labelFinishDate.Left = 0.00866133F;
            this.labelFinishDate.Name = "labelFinishDate";
            this.labelFinishDate.Style = "color: Black; font-size: 14pt; vertical-align: middle; ddo-char-set: 1";
            this.labelFinishDate.Text = "完了日：";
            this.labelFinishDate.Top = 0.4346457F;
            this.labelFinishDate.Width = 0.7874016F;
            // 
            // textFinishedDate
            // 
            this.textFinishedDate.DataField = "";
            this.textFinishedDate.DistinctField = "";
            this.textFinishedDate.Height = 0.2602362F;
            this.textFinishedDate.Left = 0.7874016F;
            this.textFinishedDate.Name = "textFinishedDate";
            this.textFinishedDate.Style = "color: Black; font-size: 14pt; vertical-align: middle; ddo-char-set: 1";
            this.textFinishedDate.SummaryGroup = "";
            this.textFinishedDate.Text = "2020年12月31日";
            this.textFinishedDate.Top = 0.4346457F;
            this.textFinishedDate.Width = 1.417323F;
            // 
            // shapeSeal
            // 
            this.shapeSeal.Height = 0.511811F;
            this.shapeSeal.Left = 6.796457F;
            this.shapeSeal.Name = "shapeSeal";
            this.shapeSeal.RoundingRadius = new GrapeCity.ActiveReports.Controls.CornersRadius(9.999999F, null, null, null, null);
            this.shapeSeal.Top = 0.1830709F;
            this.shapeSeal.Width = 1.023227F;
            // 
            // lineSeal1
            // 
            this.lineSeal1.Height = 0.5118107F;
            this.lineSeal1.Left = 7.307873F;
            this.lineSeal1.LineWeight = 1F;
            this.lineSeal1.Name = "lineSeal1";
            this.lineSeal1.Top = 0.1830709F;
            this.lineSeal1.Width = 1.430511E-06F;
            this.lineSeal1.X1 = 7.307873F;
            this.lineSeal1.X2 = 7.307874F;
            this.lineSeal1.Y1 = 0.1830709F;
            this.lineSeal1.Y2 = 0.6948816F;
            // 
            // SumHeader
            // 
            this.SumHeader.Height = 0F;
            this.SumHeader.Name = "SumHeader";
            this.SumHeader.Visible = false;
            // 
            // riPage
            // 
            this.riPage.CanGrow = false;
            this.riPage.FormatString = "{PageNumber} / {PageCount}";
            this.riPage.Height = 0.1968504F;
            this.riPage.Left = 3.562992F;
            this.riPage.MultiLine = false;
            this.riPage.Name = "riPage";
            this.riPage.Style = "color: Black; font-size: 9.75pt; text-align: center; vertical-align: middle; whit" +
    "e-space: nowrap";
            this.riPage.SummaryGroup = "";
            this.riPage.Top = 0.1377953F;
            this.riPage.Width = 0.7480314F;
            // 
            // PageFooter
            // 
            this.PageFooter.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.riPage});
            this.PageFooter.Height = 0.3149606F;
            this.PageFooter.Name = "PageFooter";
            // 
            // SumFooter
            // 
            this.SumFooter.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.textSumTitle,
            this.textSumTime});
            this.SumFooter.Name = "SumFooter";
            // 
            // textSumTitle
            // 
            this.textSumTitle.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textSumTitle.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textSumTitle.DataField = "";
            this.textSumTitle.DistinctField = "";
            this.textSumTitle.Height = 0.25F;
            this.textSumTitle.Left = 0F;
            this.textSumTitle.Name = "textSumTitle";
            this.textSumTitle.Padding = new GrapeCity.ActiveReports.PaddingEx(0, 2, 8, 0);
            this.textSumTitle.Style = "color: Black; font-size: 10pt; text-align: right; vertical-align: middle; ddo-cha" +
    "r-set: 1";
            this.textSumTitle.SummaryGroup = "";
            this.textSumTitle.Text = "配達時間合計";
            this.textSumTitle.Top = 0F;
            this.textSumTitle.Width = 5.912599F;
            // 
            // textSumTime
            // 
            this.textSumTime.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textSumTime.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textSumTime.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.textSumTime.DataField = "";
            this.textSumTime.DistinctField = "";
            this.textSumTime.Height = 0.25F;
            this.textSumTime.Left = 5.92126F;
            this.textSumTime.Name = "textSumTime";
            this.textSumTime.Padding = new GrapeCity.ActiveReports.PaddingEx(0, 2, 0, 0);
            this.textSumTime.Style = "color: Black; font-size: 10pt; text-align: center; vertical-align: middle; ddo-ch" +
    "ar-set: 1";
            this.textSumTime.SummaryGroup = "";
            this.textSumTime.Tag = "";
            this.textSumTime.Text = "1260時間45分";
            this.textSumTime.Top = 0F;
            this.textSumTime.Width = 1.889764F;
            // 
            // CompleteOrdersReport
            // 
            this.MasterReport = false;
            this.Culture = new System.Globalization.CultureInfo("ja-JP");
            this.PageSettings.DefaultPaperSize = false;
            this.PageSettings.Margins.Bottom = 0.3937007F;
            this.PageSettings.Margins.Left = 0.1968504F;
            this.PageSettings.Margins.Right = 0.1968504F;
            this.PageSettings.Margins.Top = 0.3937007F;
            this.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape;
            this.PageSettings.PaperHeight = 11.69291F;
            this.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4;
            this.PageSettings.PaperWidth = 8.267716F;
            this.PrintWidth = 7.834646F;
            this.Sections.Add(this.PageHeader);
            this.Sections.Add(this.SumHeader);
            this.Sections.Add(this.Detail);
            this.Sections.Add(this.SumFooter);
            this.Sections.Add(this.PageFooter);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; color:" +
            " Black; font-family: MS UI Gothic; ddo-char-set: 128; text-align: left", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"));
            this.DataInitialize += new System.EventHandler(this.BillingTotalReport_DataInitialize);
            ((System.ComponentModel.ISupportInitialize)(this.textBox15)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textNumber)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textDriverName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textOrderCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox17)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox14)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox16)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textBox3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerNumber)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerDeliverDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerOrderCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerDriverName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerCompany)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerReceiptAddress)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerDeliverAddress)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.label1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.headerReceiptDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.label2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.labelFinishDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textFinishedDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textSumTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textSumTime)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

        }

        #endregion
    }
}
