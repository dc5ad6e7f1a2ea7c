namespace Belmeren.Mivetia.Sales.Reports
{
    /// <summary>
    /// CustomerSummaryReport のデザイナー コードです。
    /// </summary>
    partial class CustomerSummaryReport
    {
        private GrapeCity.ActiveReports.SectionReportModel.PageHeader PageHeader;
        private GrapeCity.ActiveReports.SectionReportModel.Detail Detail;
        private GrapeCity.ActiveReports.SectionReportModel.PageFooter PageFooter;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblCreated;
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riSubmitDate;
        private GrapeCity.ActiveReports.SectionReportModel.Line lineCondition;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTitle;
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riPage;
        private GrapeCity.ActiveReports.SectionReportModel.Line lineHeader;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblCustomerCode;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPost;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTel;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblMailAddress;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPerson;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblBranch;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblAddress;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblCustomerName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCustomerCode;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCustomerName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtBranch;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPost;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPerson;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox4;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox5;
        private GrapeCity.ActiveReports.SectionReportModel.Line lineFooter;

        /// <summary>
        /// 使用されているリソースを解放します。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        #region ActiveReport Designer generated code

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.PageHeader = new GrapeCity.ActiveReports.SectionReportModel.PageHeader();
            this.lblCreated = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riSubmitDate = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lineCondition = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.lblTitle = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riPage = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lineHeader = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.lblCustomerCode = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblCustomerName = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblAddress = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblBranch = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblPost = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblPerson = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTel = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblMailAddress = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Detail = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.txtCustomerCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtCustomerName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox1 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtBranch = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtPost = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtPerson = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox4 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox5 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.PageFooter = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            this.lineFooter = new GrapeCity.ActiveReports.SectionReportModel.Line();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCustomerCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCustomerName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAddress)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBranch)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPost)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblMailAddress)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBranch)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPost)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // PageHeader
            // 
            this.PageHeader.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.lblCreated,
            this.riSubmitDate,
            this.lineCondition,
            this.lblTitle,
            this.riPage,
            this.lineHeader,
            this.lblCustomerCode,
            this.lblCustomerName,
            this.lblAddress,
            this.lblBranch,
            this.lblPost,
            this.lblPerson,
            this.lblTel,
            this.lblMailAddress});
            this.PageHeader.Height = 1.06F;
            this.PageHeader.Name = "PageHeader";
            // 
            // lblCreated
            // 
            this.lblCreated.Height = 0.1574803F;
            this.lblCreated.HyperLink = null;
            this.lblCreated.Left = 0.0625F;
            this.lblCreated.MultiLine = false;
            this.lblCreated.Name = "lblCreated";
            this.lblCreated.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblCreated.Text = "作成日時：";
            this.lblCreated.Top = 0.3125F;
            this.lblCreated.Width = 0.6692913F;
            // 
            // riSubmitDate
            // 
            this.riSubmitDate.CanGrow = false;
            this.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd  HH:mm}";
            this.riSubmitDate.Height = 0.1574803F;
            this.riSubmitDate.Left = 0.75F;
            this.riSubmitDate.MultiLine = false;
            this.riSubmitDate.Name = "riSubmitDate";
            this.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.riSubmitDate.Top = 0.3125F;
            this.riSubmitDate.Width = 1.141732F;
            // 
            // lineCondition
            // 
            this.lineCondition.Height = 0F;
            this.lineCondition.Left = 0.0625F;
            this.lineCondition.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.lineCondition.LineWeight = 1F;
            this.lineCondition.Name = "lineCondition";
            this.lineCondition.Top = 0.47F;
            this.lineCondition.Width = 2.1875F;
            this.lineCondition.X1 = 0.0625F;
            this.lineCondition.X2 = 2.25F;
            this.lineCondition.Y1 = 0.47F;
            this.lineCondition.Y2 = 0.47F;
            // 
            // lblTitle
            // 
            this.lblTitle.CharacterSpacing = 3F;
            this.lblTitle.Height = 0.2362205F;
            this.lblTitle.HyperLink = null;
            this.lblTitle.Left = 3.9375F;
            this.lblTitle.MultiLine = false;
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 15.75pt; font-weight: bold; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblTitle.Text = "顧客一覧";
            this.lblTitle.Top = 0.0625F;
            this.lblTitle.Width = 2.677165F;
            // 
            // riPage
            // 
            this.riPage.CanGrow = false;
            this.riPage.FormatString = "{PageNumber} / {PageCount}";
            this.riPage.Height = 0.1968504F;
            this.riPage.Left = 10.125F;
            this.riPage.MultiLine = false;
            this.riPage.Name = "riPage";
            this.riPage.Style = "color: Black; font-size: 9.75pt; text-align: right; vertical-align: middle; white-space: nowrap";
            this.riPage.Top = 0.3125F;
            this.riPage.Width = 0.7480314F;
            // 
            // lineHeader
            // 
            this.lineHeader.Height = 0F;
            this.lineHeader.Left = 0F;
            this.lineHeader.LineWeight = 1F;
            this.lineHeader.Name = "lineHeader";
            this.lineHeader.Top = 1.05F;
            this.lineHeader.Width = 11F;
            this.lineHeader.X1 = 0F;
            this.lineHeader.X2 = 11F;
            this.lineHeader.Y1 = 1.05F;
            this.lineHeader.Y2 = 1.05F;
            // 
            // lblCustomerCode
            // 
            this.lblCustomerCode.Height = 0.1875F;
            this.lblCustomerCode.HyperLink = null;
            this.lblCustomerCode.Left = 0.0625F;
            this.lblCustomerCode.Name = "lblCustomerCode";
            this.lblCustomerCode.Style = "font-size: 9pt";
            this.lblCustomerCode.Text = "顧客コード";
            this.lblCustomerCode.Top = 0.875F;
            this.lblCustomerCode.Width = 0.65F;
            // 
            // lblCustomerName
            // 
            this.lblCustomerName.Height = 0.1875F;
            this.lblCustomerName.HyperLink = null;
            this.lblCustomerName.Left = 0.75F;
            this.lblCustomerName.Name = "lblCustomerName";
            this.lblCustomerName.Style = "font-size: 9pt; text-align: center";
            this.lblCustomerName.Text = "顧客名";
            this.lblCustomerName.Top = 0.875F;
            this.lblCustomerName.Width = 1.5F;
            // 
            // lblAddress
            // 
            this.lblAddress.Height = 0.1875F;
            this.lblAddress.HyperLink = null;
            this.lblAddress.Left = 2.3125F;
            this.lblAddress.MultiLine = false;
            this.lblAddress.Name = "lblAddress";
            this.lblAddress.Style = "font-size: 9pt; text-align: center";
            this.lblAddress.Text = "住所";
            this.lblAddress.Top = 0.875F;
            this.lblAddress.Width = 3.4375F;
            // 
            // lblBranch
            // 
            this.lblBranch.Height = 0.1875F;
            this.lblBranch.HyperLink = null;
            this.lblBranch.Left = 5.8125F;
            this.lblBranch.Name = "lblBranch";
            this.lblBranch.Style = "font-size: 9pt; text-align: left; vertical-align: middle";
            this.lblBranch.Text = "支店名";
            this.lblBranch.Top = 0.875F;
            this.lblBranch.Width = 0.84F;
            // 
            // lblPost
            // 
            this.lblPost.Height = 0.1875F;
            this.lblPost.HyperLink = null;
            this.lblPost.Left = 6.6875F;
            this.lblPost.Name = "lblPost";
            this.lblPost.Style = "font-size: 9pt; text-align: left; vertical-align: middle";
            this.lblPost.Text = "部署";
            this.lblPost.Top = 0.875F;
            this.lblPost.Width = 1.125F;
            // 
            // lblPerson
            // 
            this.lblPerson.Height = 0.1875F;
            this.lblPerson.HyperLink = null;
            this.lblPerson.Left = 7.875F;
            this.lblPerson.Name = "lblPerson";
            this.lblPerson.Style = "font-size: 9pt; text-align: left; vertical-align: middle";
            this.lblPerson.Text = "担当者";
            this.lblPerson.Top = 0.875F;
            this.lblPerson.Width = 0.7F;
            // 
            // lblTel
            // 
            this.lblTel.Height = 0.1875F;
            this.lblTel.HyperLink = null;
            this.lblTel.Left = 8.625F;
            this.lblTel.Name = "lblTel";
            this.lblTel.Style = "font-size: 9pt; text-align: left; vertical-align: middle";
            this.lblTel.Text = "TEL";
            this.lblTel.Top = 0.875F;
            this.lblTel.Width = 0.8125F;
            // 
            // lblMailAddress
            // 
            this.lblMailAddress.Height = 0.1875F;
            this.lblMailAddress.HyperLink = null;
            this.lblMailAddress.Left = 9.5F;
            this.lblMailAddress.Name = "lblMailAddress";
            this.lblMailAddress.Style = "font-size: 9pt; text-align: left; vertical-align: middle";
            this.lblMailAddress.Text = "メールアドレス";
            this.lblMailAddress.Top = 0.875F;
            this.lblMailAddress.Width = 1.5F;
            // 
            // Detail
            // 
            this.Detail.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.txtCustomerCode,
            this.txtCustomerName,
            this.TextBox1,
            this.txtBranch,
            this.txtPost,
            this.txtPerson,
            this.TextBox4,
            this.TextBox5,
            this.lineFooter});
            this.Detail.Height = 0.2047244F;
            this.Detail.Name = "Detail";
            this.Detail.Format += new System.EventHandler(this.Detail_Format);
            // 
            // txtCustomerCode
            // 
            this.txtCustomerCode.DataField = "Code";
            this.txtCustomerCode.Height = 0.2047244F;
            this.txtCustomerCode.Left = 0.0625F;
            this.txtCustomerCode.Name = "txtCustomerCode";
            this.txtCustomerCode.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middle";
            this.txtCustomerCode.Text = "00000000";
            this.txtCustomerCode.Top = 0F;
            this.txtCustomerCode.Width = 0.625F;
            // 
            // txtCustomerName
            // 
            this.txtCustomerName.CanGrow = false;
            this.txtCustomerName.DataField = "Name";
            this.txtCustomerName.Height = 0.2047244F;
            this.txtCustomerName.Left = 0.75F;
            this.txtCustomerName.MultiLine = false;
            this.txtCustomerName.Name = "txtCustomerName";
            this.txtCustomerName.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: nowrap";
            this.txtCustomerName.Text = "○○株式会社";
            this.txtCustomerName.Top = 0F;
            this.txtCustomerName.Width = 1.5F;
            // 
            // TextBox1
            // 
            this.TextBox1.CanGrow = false;
            this.TextBox1.DataField = "FullAddress";
            this.TextBox1.Height = 0.2047244F;
            this.TextBox1.Left = 2.3125F;
            this.TextBox1.MultiLine = false;
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: nowrap";
            this.TextBox1.Text = "東京都○○区○○1-2-3 ○○マンション101";
            this.TextBox1.Top = 0F;
            this.TextBox1.Width = 3.4375F;
            // 
            // txtBranch
            // 
            this.txtBranch.CanGrow = false;
            this.txtBranch.DataField = "Branch";
            this.txtBranch.Height = 0.2047244F;
            this.txtBranch.Left = 5.8125F;
            this.txtBranch.MultiLine = false;
            this.txtBranch.Name = "txtBranch";
            this.txtBranch.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: nowrap";
            this.txtBranch.Text = "○○支店";
            this.txtBranch.Top = 0F;
            this.txtBranch.Width = 0.84F;
            // 
            // txtPost
            // 
            this.txtPost.CanGrow = false;
            this.txtPost.DataField = "Post";
            this.txtPost.Height = 0.2047244F;
            this.txtPost.Left = 6.6875F;
            this.txtPost.MultiLine = false;
            this.txtPost.Name = "txtPost";
            this.txtPost.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: nowrap";
            this.txtPost.Text = "営業部";
            this.txtPost.Top = 0F;
            this.txtPost.Width = 1.125F;
            // 
            // txtPerson
            // 
            this.txtPerson.CanGrow = false;
            this.txtPerson.DataField = "Person";
            this.txtPerson.Height = 0.2047244F;
            this.txtPerson.Left = 7.875F;
            this.txtPerson.MultiLine = false;
            this.txtPerson.Name = "txtPerson";
            this.txtPerson.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: nowrap";
            this.txtPerson.Text = "担当者";
            this.txtPerson.Top = 0F;
            this.txtPerson.Width = 0.7F;
            // 
            // TextBox4
            // 
            this.TextBox4.CanGrow = false;
            this.TextBox4.DataField = "Telephone";
            this.TextBox4.Height = 0.2047244F;
            this.TextBox4.Left = 8.625F;
            this.TextBox4.MultiLine = false;
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle";
            this.TextBox4.Text = "0333333333";
            this.TextBox4.Top = 0F;
            this.TextBox4.Width = 0.8125F;
            // 
            // TextBox5
            // 
            this.TextBox5.CanGrow = false;
            this.TextBox5.DataField = "MailAddress";
            this.TextBox5.Height = 0.2047244F;
            this.TextBox5.Left = 9.5F;
            this.TextBox5.MultiLine = false;
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Style = "font-size: 9pt; vertical-align: middle; white-space: nowrap";
            this.TextBox5.Text = "sample@mail.example";
            this.TextBox5.Top = 0F;
            this.TextBox5.Width = 1.5F;
            // 
            // PageFooter
            // 
            this.PageFooter.Height = 0.3F;
            this.PageFooter.Name = "PageFooter";
            // 
            // lineFooter
            // 
            this.lineFooter.Height = 0F;
            this.lineFooter.Left = 0F;
            this.lineFooter.LineColor = System.Drawing.Color.Gray;
            this.lineFooter.LineWeight = 0.5F;
            this.lineFooter.Name = "lineFooter";
            this.lineFooter.Top = 0.2047244F;
            this.lineFooter.Width = 11F;
            this.lineFooter.X1 = 0F;
            this.lineFooter.X2 = 11F;
            this.lineFooter.Y1 = 0.2047244F;
            this.lineFooter.Y2 = 0.2047244F;
            // 
            // CustomerSummaryReport
            // 
            this.MasterReport = false;
            this.PageSettings.DefaultPaperSize = false;
            this.PageSettings.Margins.Bottom = 0.3F;
            this.PageSettings.Margins.Left = 0.43F;
            this.PageSettings.Margins.Right = 0.25F;
            this.PageSettings.Margins.Top = 0.35F;
            this.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape;
            this.PageSettings.PaperHeight = 11.69291F;
            this.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4;
            this.PageSettings.PaperWidth = 8.267716F;
            this.PrintWidth = 11F;
            this.Sections.Add(this.PageHeader);
            this.Sections.Add(this.Detail);
            this.Sections.Add(this.PageFooter);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; color: Black; font-family: MS UI Gothic; text-align: left; ddo-char-set: 128", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ddo-char-set: 128", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; ddo-char-set: 128", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"));
            this.DataInitialize += new System.EventHandler(this.Report_DataInitialize);
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCustomerCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCustomerName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAddress)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBranch)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPost)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblMailAddress)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBranch)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPost)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
        }

        #endregion
    }
}
