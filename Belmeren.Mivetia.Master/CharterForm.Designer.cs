namespace Belmeren.Mivetia.Master {

    partial class CharterForm : Belmeren.dss.Business.BaseOrderForm
    {
        /// <summary>
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.GroupBox grpRiderPrice;
        private Belmeren.Tools.Controls2.ExGcNumber numRiderSingly;
        private Belmeren.Tools.Controls2.ExGcNumber numRiderMonthly;
        private System.Windows.Forms.RadioButton rdoRiderSingly;
        private System.Windows.Forms.RadioButton rdoRiderMonthly;
        private System.Windows.Forms.GroupBox grpCharge;
        private System.Windows.Forms.GroupBox grpCharter;
        internal System.Windows.Forms.Label Label5;
        private Belmeren.Tools.Controls2.ExGcNumber numDiscount;
        private Belmeren.Tools.Controls2.ExGcNumber numMonthly;
        private System.Windows.Forms.RadioButton rdoSingly;
        private System.Windows.Forms.RadioButton rdoMonthly;
        private Belmeren.Tools.Controls2.ExGcNumber numSingly;
        internal System.Windows.Forms.Label Label10;
        internal System.Windows.Forms.Label Label11;
        internal System.Windows.Forms.Label Label9;
        internal System.Windows.Forms.Label Label8;
        private Belmeren.dss.Business.CustomerControl cstClient;
        private Belmeren.dss.Business.CustomerControl cstAccount;
        private Belmeren.dss.Business.PaymentControl payment;
        internal System.Windows.Forms.Label Label6;
        private Belmeren.Tools.Controls2.ExGcNumber numEndMin;
        private Belmeren.Tools.Controls2.ExGcNumber numEndHour;
        private Belmeren.Tools.Controls2.ExGcNumber numBeginMin;
        private Belmeren.Tools.Controls2.ExGcNumber numBeginHour;
        private Belmeren.dss.Business.BizComboBox cboRider;
        private System.Windows.Forms.GroupBox grpRider;
        private Belmeren.Tools.Controls2.ExGcTextBox txtTitle;
        private GrapeCity.Win.Editors.DropDownButton dwnRegDate;
        private Belmeren.dss.Business.BizComboBox cboPattern;
        private System.Windows.Forms.GroupBox grpPattern;
        private Belmeren.Tools.Controls2.ExGcDate dateFrom;
        private Belmeren.Tools.Controls2.ExGcDate dateTo;
        internal System.Windows.Forms.Label Label7;
        private Belmeren.dss.Forms2.WeekControl week;
        private System.Windows.Forms.GroupBox grpLong;
        private System.Windows.Forms.Panel pnlManey;
        private System.Windows.Forms.Panel pnlCharterTitle;
        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.TableLayoutPanel tlpNote;
        private Belmeren.Tools.Controls2.ExGcTextBox txtNoteOrder;
        private Belmeren.Tools.Controls2.ExGcTextBox txtNoteAccount;
        private System.Windows.Forms.CheckBox chkTuuchi;
        private System.Windows.Forms.TableLayoutPanel tblBase;
        private System.Windows.Forms.TableLayoutPanel tlpCommands;
        private Belmeren.Tools.Controls2.ExButton btnClose;
        private Belmeren.Tools.Controls2.ExButton btnRegist;
        private Belmeren.Tools.Controls2.ExButton btnClear;
        private Belmeren.Tools.Controls2.ExButton btnDelete;
        private Belmeren.dss.Business.FunctionButton btnF02;
        private Belmeren.dss.Business.FunctionButton btnF03;
        private Belmeren.dss.Business.FunctionButton btnF04;
        private Belmeren.dss.Business.FunctionButton btnF05;
        private Belmeren.dss.Business.FunctionButton btnF06;
        private Belmeren.dss.Business.FunctionButton btnF07;
        private Belmeren.dss.Business.FunctionButton btnF08;
        private Belmeren.dss.Business.FunctionButton btnF09;
        private System.Windows.Forms.TableLayoutPanel tlpBottom;
        private System.Windows.Forms.Panel pnlUpdate;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label Label1;
        private Belmeren.Tools.Controls2.ExGcTextBox txtUpdater;
        private Belmeren.Tools.Controls2.ExGcTextBox txtRegister;
        private Belmeren.Tools.Controls2.ExGcDate dateUpdate;
        private Belmeren.Tools.Controls2.ExGcDate dateRegist;
        private System.Windows.Forms.Panel pnlTitle;
        private Belmeren.Tools.Controls2.ExGcNumber numDistance;
        internal System.Windows.Forms.Label label12;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.Label lblNoteDenpyo;
            System.Windows.Forms.Label lblNoteSeikyu;
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField1 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField1 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField2 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField2 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CharterForm));
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField3 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField3 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField1 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField1 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField1 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField2 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField1 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField3 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField1 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField4 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField2 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField5 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField2 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField6 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField2 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField7 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField2 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField8 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField3 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField9 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField3 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField10 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField3 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField11 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField3 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField12 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateHourDisplayField dateHourDisplayField1 = new GrapeCity.Win.Editors.Fields.DateHourDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField13 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMinuteDisplayField dateMinuteDisplayField1 = new GrapeCity.Win.Editors.Fields.DateMinuteDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField14 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateSecondDisplayField dateSecondDisplayField1 = new GrapeCity.Win.Editors.Fields.DateSecondDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField4 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField15 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField4 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField16 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField4 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField17 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField4 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField18 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateHourDisplayField dateHourDisplayField2 = new GrapeCity.Win.Editors.Fields.DateHourDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField19 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMinuteDisplayField dateMinuteDisplayField2 = new GrapeCity.Win.Editors.Fields.DateMinuteDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField20 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateSecondDisplayField dateSecondDisplayField2 = new GrapeCity.Win.Editors.Fields.DateSecondDisplayField();
            this.grpRiderPrice = new System.Windows.Forms.GroupBox();
            this.numRiderSingly = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.numRiderMonthly = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.rdoRiderSingly = new System.Windows.Forms.RadioButton();
            this.rdoRiderMonthly = new System.Windows.Forms.RadioButton();
            this.grpCharge = new System.Windows.Forms.GroupBox();
            this.grpCharter = new System.Windows.Forms.GroupBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.numDiscount = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.numMonthly = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.rdoSingly = new System.Windows.Forms.RadioButton();
            this.rdoMonthly = new System.Windows.Forms.RadioButton();
            this.numSingly = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.Label10 = new System.Windows.Forms.Label();
            this.Label11 = new System.Windows.Forms.Label();
            this.Label9 = new System.Windows.Forms.Label();
            this.Label8 = new System.Windows.Forms.Label();
            this.cstClient = new Belmeren.dss.Business.CustomerControl();
            this.cstAccount = new Belmeren.dss.Business.CustomerControl();
            this.payment = new Belmeren.dss.Business.PaymentControl();
            this.Label6 = new System.Windows.Forms.Label();
            this.numEndMin = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.numEndHour = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.numBeginMin = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.numBeginHour = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.cboRider = new Belmeren.dss.Business.BizComboBox(this.components);
            this.grpRider = new System.Windows.Forms.GroupBox();
            this.txtTitle = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.dwnRegDate = new GrapeCity.Win.Editors.DropDownButton();
            this.cboPattern = new Belmeren.dss.Business.BizComboBox(this.components);
            this.grpPattern = new System.Windows.Forms.GroupBox();
            this.numDistance = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.label12 = new System.Windows.Forms.Label();
            this.dateFrom = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.dateTo = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.Label7 = new System.Windows.Forms.Label();
            this.week = new Belmeren.dss.Forms2.WeekControl();
            this.grpLong = new System.Windows.Forms.GroupBox();
            this.pnlManey = new System.Windows.Forms.Panel();
            this.pnlCharterTitle = new System.Windows.Forms.Panel();
            this.tblBase = new System.Windows.Forms.TableLayoutPanel();
            this.tlpCommands = new System.Windows.Forms.TableLayoutPanel();
            this.btnClose = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnRegist = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnClear = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnDelete = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnF02 = new Belmeren.dss.Business.FunctionButton();
            this.btnF03 = new Belmeren.dss.Business.FunctionButton();
            this.btnF04 = new Belmeren.dss.Business.FunctionButton();
            this.btnF05 = new Belmeren.dss.Business.FunctionButton();
            this.btnF06 = new Belmeren.dss.Business.FunctionButton();
            this.btnF07 = new Belmeren.dss.Business.FunctionButton();
            this.btnF08 = new Belmeren.dss.Business.FunctionButton();
            this.btnF09 = new Belmeren.dss.Business.FunctionButton();
            this.tlpBottom = new System.Windows.Forms.TableLayoutPanel();
            this.tlpNote = new System.Windows.Forms.TableLayoutPanel();
            this.txtNoteOrder = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtNoteAccount = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.chkTuuchi = new System.Windows.Forms.CheckBox();
            this.pnlUpdate = new System.Windows.Forms.Panel();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.txtUpdater = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtRegister = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.dateUpdate = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.dateRegist = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.pnlTitle = new System.Windows.Forms.Panel();
            lblNoteDenpyo = new System.Windows.Forms.Label();
            lblNoteSeikyu = new System.Windows.Forms.Label();
            this.grpRiderPrice.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numRiderSingly)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRiderMonthly)).BeginInit();
            this.grpCharge.SuspendLayout();
            this.grpCharter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDiscount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numMonthly)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSingly)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numEndMin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numEndHour)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numBeginMin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numBeginHour)).BeginInit();
            this.grpRider.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTitle)).BeginInit();
            this.grpPattern.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDistance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateFrom)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTo)).BeginInit();
            this.grpLong.SuspendLayout();
            this.pnlManey.SuspendLayout();
            this.pnlCharterTitle.SuspendLayout();
            this.tblBase.SuspendLayout();
            this.tlpCommands.SuspendLayout();
            this.tlpBottom.SuspendLayout();
            this.tlpNote.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteOrder)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteAccount)).BeginInit();
            this.pnlUpdate.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtUpdater)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRegister)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateUpdate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateRegist)).BeginInit();
            this.tlpMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblNoteDenpyo
            // 
            lblNoteDenpyo.AutoSize = true;
            lblNoteDenpyo.Dock = System.Windows.Forms.DockStyle.Fill;
            lblNoteDenpyo.Location = new System.Drawing.Point(8, 0);
            lblNoteDenpyo.Margin = new System.Windows.Forms.Padding(0);
            lblNoteDenpyo.Name = "lblNoteDenpyo";
            lblNoteDenpyo.Size = new System.Drawing.Size(60, 20);
            lblNoteDenpyo.TabIndex = 0;
            lblNoteDenpyo.Text = "伝票備考";
            lblNoteDenpyo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblNoteSeikyu
            // 
            lblNoteSeikyu.AutoSize = true;
            this.tlpNote.SetColumnSpan(lblNoteSeikyu, 2);
            lblNoteSeikyu.Dock = System.Windows.Forms.DockStyle.Fill;
            lblNoteSeikyu.Location = new System.Drawing.Point(400, 0);
            lblNoteSeikyu.Margin = new System.Windows.Forms.Padding(0);
            lblNoteSeikyu.Name = "lblNoteSeikyu";
            lblNoteSeikyu.Size = new System.Drawing.Size(209, 20);
            lblNoteSeikyu.TabIndex = 3;
            lblNoteSeikyu.Text = "請求備考（全角38文字まで）";
            lblNoteSeikyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // grpRiderPrice
            // 
            this.grpRiderPrice.Controls.Add(this.numRiderSingly);
            this.grpRiderPrice.Controls.Add(this.numRiderMonthly);
            this.grpRiderPrice.Controls.Add(this.rdoRiderSingly);
            this.grpRiderPrice.Controls.Add(this.rdoRiderMonthly);
            this.grpRiderPrice.Location = new System.Drawing.Point(289, 19);
            this.grpRiderPrice.Name = "grpRiderPrice";
            this.grpRiderPrice.Size = new System.Drawing.Size(246, 111);
            this.grpRiderPrice.TabIndex = 1;
            this.grpRiderPrice.TabStop = false;
            // 
            // numRiderSingly
            // 
            this.numRiderSingly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField1.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numRiderSingly.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
        numberSignDisplayField1,
        numberIntegerPartDisplayField1});
            this.numRiderSingly.ErrorString = null;
            this.numRiderSingly.FieldName = null;
            this.numRiderSingly.Fields.DecimalPart.MaxDigits = 0;
            this.numRiderSingly.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numRiderSingly.Fields.IntegerPart.MaxDigits = 9;
            this.numRiderSingly.Fields.IntegerPart.MinDigits = 1;
            this.numRiderSingly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numRiderSingly.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numRiderSingly.HighlightText = true;
            this.numRiderSingly.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numRiderSingly.Location = new System.Drawing.Point(122, 46);
            this.numRiderSingly.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numRiderSingly.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numRiderSingly.Name = "numRiderSingly";
            this.numRiderSingly.PopUpCalculator.AllowPopUp = false;
            this.numRiderSingly.Size = new System.Drawing.Size(78, 20);
            this.numRiderSingly.TabIndex = 3;
            // 
            // numRiderMonthly
            // 
            this.numRiderMonthly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField2.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numRiderMonthly.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
        numberSignDisplayField2,
        numberIntegerPartDisplayField2});
            this.numRiderMonthly.ErrorString = null;
            this.numRiderMonthly.FieldName = null;
            this.numRiderMonthly.Fields.DecimalPart.MaxDigits = 0;
            this.numRiderMonthly.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numRiderMonthly.Fields.IntegerPart.MaxDigits = 9;
            this.numRiderMonthly.Fields.IntegerPart.MinDigits = 1;
            this.numRiderMonthly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numRiderMonthly.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numRiderMonthly.HighlightText = true;
            this.numRiderMonthly.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numRiderMonthly.Location = new System.Drawing.Point(122, 18);
            this.numRiderMonthly.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numRiderMonthly.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numRiderMonthly.Name = "numRiderMonthly";
            this.numRiderMonthly.PopUpCalculator.AllowPopUp = false;
            this.numRiderMonthly.Size = new System.Drawing.Size(78, 20);
            this.numRiderMonthly.TabIndex = 1;
            // 
            // rdoRiderSingly
            // 
            this.rdoRiderSingly.AutoSize = true;
            this.rdoRiderSingly.Location = new System.Drawing.Point(34, 48);
            this.rdoRiderSingly.Name = "rdoRiderSingly";
            this.rdoRiderSingly.Size = new System.Drawing.Size(71, 16);
            this.rdoRiderSingly.TabIndex = 2;
            this.rdoRiderSingly.TabStop = true;
            this.rdoRiderSingly.Text = "一便金額";
            this.rdoRiderSingly.UseVisualStyleBackColor = true;
            this.rdoRiderSingly.CheckedChanged += new System.EventHandler(this.rdoRiderMonthly_CheckedChanged);
            // 
            // rdoRiderMonthly
            // 
            this.rdoRiderMonthly.AutoSize = true;
            this.rdoRiderMonthly.Checked = true;
            this.rdoRiderMonthly.Location = new System.Drawing.Point(34, 20);
            this.rdoRiderMonthly.Name = "rdoRiderMonthly";
            this.rdoRiderMonthly.Size = new System.Drawing.Size(71, 16);
            this.rdoRiderMonthly.TabIndex = 0;
            this.rdoRiderMonthly.TabStop = true;
            this.rdoRiderMonthly.Text = "月極金額";
            this.rdoRiderMonthly.UseVisualStyleBackColor = true;
            this.rdoRiderMonthly.CheckedChanged += new System.EventHandler(this.rdoRiderMonthly_CheckedChanged);
            // 
            // grpCharge
            // 
            this.grpCharge.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpCharge.Controls.Add(this.grpRiderPrice);
            this.grpCharge.Controls.Add(this.grpCharter);
            this.grpCharge.Location = new System.Drawing.Point(30, 307);
            this.grpCharge.Name = "grpCharge";
            this.grpCharge.Size = new System.Drawing.Size(551, 144);
            this.grpCharge.TabIndex = 5;
            this.grpCharge.TabStop = false;
            this.grpCharge.Text = "金額";
            // 
            // grpCharter
            // 
            this.grpCharter.Controls.Add(this.Label5);
            this.grpCharter.Controls.Add(this.numDiscount);
            this.grpCharter.Controls.Add(this.numMonthly);
            this.grpCharter.Controls.Add(this.rdoSingly);
            this.grpCharter.Controls.Add(this.rdoMonthly);
            this.grpCharter.Controls.Add(this.numSingly);
            this.grpCharter.Location = new System.Drawing.Point(16, 19);
            this.grpCharter.Name = "grpCharter";
            this.grpCharter.Size = new System.Drawing.Size(246, 111);
            this.grpCharter.TabIndex = 0;
            this.grpCharter.TabStop = false;
            this.grpCharter.Text = "常駐便金額";
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(48, 76);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(53, 12);
            this.Label5.TabIndex = 4;
            this.Label5.Text = "顧客値引";
            // 
            // numDiscount
            // 
            this.numDiscount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numDiscount.ErrorString = null;
            this.numDiscount.FieldName = null;
            this.numDiscount.Fields.DecimalPart.MaxDigits = 0;
            this.numDiscount.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numDiscount.Fields.IntegerPart.MaxDigits = 9;
            this.numDiscount.Fields.IntegerPart.MinDigits = 1;
            this.numDiscount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numDiscount.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numDiscount.HighlightText = true;
            this.numDiscount.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numDiscount.Location = new System.Drawing.Point(121, 72);
            this.numDiscount.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numDiscount.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numDiscount.Name = "numDiscount";
            this.numDiscount.PopUpCalculator.AllowPopUp = false;
            this.numDiscount.Size = new System.Drawing.Size(76, 20);
            this.numDiscount.TabIndex = 5;
            // 
            // numMonthly
            // 
            this.numMonthly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numMonthly.ErrorString = null;
            this.numMonthly.FieldName = null;
            this.numMonthly.Fields.DecimalPart.MaxDigits = 0;
            this.numMonthly.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numMonthly.Fields.IntegerPart.MaxDigits = 9;
            this.numMonthly.Fields.IntegerPart.MinDigits = 1;
            this.numMonthly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numMonthly.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numMonthly.HighlightText = true;
            this.numMonthly.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numMonthly.Location = new System.Drawing.Point(121, 18);
            this.numMonthly.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numMonthly.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numMonthly.Name = "numMonthly";
            this.numMonthly.PopUpCalculator.AllowPopUp = false;
            this.numMonthly.Size = new System.Drawing.Size(76, 20);
            this.numMonthly.TabIndex = 1;
            // 
            // rdoSingly
            // 
            this.rdoSingly.AutoSize = true;
            this.rdoSingly.Location = new System.Drawing.Point(30, 48);
            this.rdoSingly.Name = "rdoSingly";
            this.rdoSingly.Size = new System.Drawing.Size(71, 16);
            this.rdoSingly.TabIndex = 2;
            this.rdoSingly.Text = "一便金額";
            this.rdoSingly.UseVisualStyleBackColor = true;
            this.rdoSingly.CheckedChanged += new System.EventHandler(this.rdoMonthly_CheckedChanged);
            // 
            // rdoMonthly
            // 
            this.rdoMonthly.AutoSize = true;
            this.rdoMonthly.Checked = true;
            this.rdoMonthly.Location = new System.Drawing.Point(30, 20);
            this.rdoMonthly.Name = "rdoMonthly";
            this.rdoMonthly.Size = new System.Drawing.Size(71, 16);
            this.rdoMonthly.TabIndex = 0;
            this.rdoMonthly.TabStop = true;
            this.rdoMonthly.Text = "月極金額";
            this.rdoMonthly.UseVisualStyleBackColor = true;
            this.rdoMonthly.CheckedChanged += new System.EventHandler(this.rdoMonthly_CheckedChanged);
            // 
            // numSingly
            // 
            this.numSingly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numSingly.ErrorString = null;
            this.numSingly.FieldName = null;
            this.numSingly.Fields.DecimalPart.MaxDigits = 0;
            this.numSingly.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numSingly.Fields.IntegerPart.MaxDigits = 9;
            this.numSingly.Fields.IntegerPart.MinDigits = 1;
            this.numSingly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numSingly.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numSingly.HighlightText = true;
            this.numSingly.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numSingly.Location = new System.Drawing.Point(121, 45);
            this.numSingly.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numSingly.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numSingly.Name = "numSingly";
            this.numSingly.PopUpCalculator.AllowPopUp = false;
            this.numSingly.Size = new System.Drawing.Size(76, 20);
            this.numSingly.TabIndex = 3;
            // 
            // Label10
            // 
            this.Label10.AutoSize = true;
            this.Label10.Location = new System.Drawing.Point(517, 23);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(17, 12);
            this.Label10.TabIndex = 9;
            this.Label10.Text = "分";
            // 
            // Label11
            // 
            this.Label11.AutoSize = true;
            this.Label11.Location = new System.Drawing.Point(461, 23);
            this.Label11.Name = "Label11";
            this.Label11.Size = new System.Drawing.Size(17, 12);
            this.Label11.TabIndex = 7;
            this.Label11.Text = "時";
            // 
            // Label9
            // 
            this.Label9.AutoSize = true;
            this.Label9.Location = new System.Drawing.Point(385, 23);
            this.Label9.Name = "Label9";
            this.Label9.Size = new System.Drawing.Size(17, 12);
            this.Label9.TabIndex = 4;
            this.Label9.Text = "分";
            // 
            // Label8
            // 
            this.Label8.AutoSize = true;
            this.Label8.Location = new System.Drawing.Point(331, 23);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(17, 12);
            this.Label8.TabIndex = 2;
            this.Label8.Text = "時";
            // 
            // cstClient
            // 
            this.cstClient.AccountControl = this.cstAccount;
            this.cstClient.BackColor = System.Drawing.Color.Transparent;
            this.cstClient.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Type;
            this.cstClient.CustomerType = Belmeren.dss.Business.CustomerType.Client;
            this.cstClient.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cstClient.FixButtonCaption = null;
            this.cstClient.IsButtonAddressEnabled = false;
            this.cstClient.IsEditable = false;
            this.cstClient.IsOperation = false;
            this.cstClient.IsReadOnly = false;
            this.cstClient.IsRegular = false;
            this.cstClient.IsSelected = false;
            this.cstClient.IsVisible = false;
            this.cstClient.Location = new System.Drawing.Point(4, 12);
            this.cstClient.Margin = new System.Windows.Forms.Padding(0);
            this.cstClient.Name = "cstClient";
            this.cstClient.Size = new System.Drawing.Size(608, 148);
            this.cstClient.TabIndex = 1;
            this.cstClient.Changed += new Belmeren.dss.Business.CustomerControl.ChangedEventHandler(this.cstClient_Changed);
            this.cstClient.Fixed += new Belmeren.dss.Business.CustomerControl.FixedEventHandler(this.cstClient_Fixed);
            // 
            // cstAccount
            // 
            this.cstAccount.BackColor = System.Drawing.Color.Transparent;
            this.cstAccount.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Type;
            this.cstAccount.CustomerType = Belmeren.dss.Business.CustomerType.Account;
            this.cstAccount.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cstAccount.FixButtonCaption = null;
            this.cstAccount.IsButtonAddressEnabled = false;
            this.cstAccount.IsCustomerSearchMonthly = true;
            this.cstAccount.IsEditable = false;
            this.cstAccount.IsOperation = false;
            this.cstAccount.IsReadOnly = false;
            this.cstAccount.IsRegular = false;
            this.cstAccount.IsSelected = false;
            this.cstAccount.IsVisible = false;
            this.cstAccount.Location = new System.Drawing.Point(4, 180);
            this.cstAccount.Margin = new System.Windows.Forms.Padding(0);
            this.cstAccount.Name = "cstAccount";
            this.cstAccount.Size = new System.Drawing.Size(608, 148);
            this.cstAccount.TabIndex = 2;
            this.cstAccount.CustomerChanged += new Belmeren.dss.Business.CustomerControl.CustomerChangedEventHandler(this.cstAccount_Changed);
            // 
            // payment
            // 
            this.payment.BackColor = System.Drawing.Color.Transparent;
            this.payment.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("payment.BackgroundImage")));
            this.payment.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.payment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.payment.Location = new System.Drawing.Point(4, 328);
            this.payment.Margin = new System.Windows.Forms.Padding(0);
            this.payment.Name = "payment";
            this.payment.Size = new System.Drawing.Size(608, 140);
            this.payment.TabIndex = 3;
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.Location = new System.Drawing.Point(404, 23);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(17, 12);
            this.Label6.TabIndex = 5;
            this.Label6.Text = "～";
            // 
            // numEndMin
            // 
            this.numEndMin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numEndMin.ErrorString = null;
            this.numEndMin.FieldName = null;
            this.numEndMin.Fields.IntegerPart.MaxDigits = 12;
            this.numEndMin.Fields.IntegerPart.MinDigits = 1;
            this.numEndMin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numEndMin.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numEndMin.HighlightText = true;
            this.numEndMin.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numEndMin.Location = new System.Drawing.Point(481, 17);
            this.numEndMin.MaxValue = new decimal(new int[] {
            59,
            0,
            0,
            0});
            this.numEndMin.MinValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.numEndMin.Name = "numEndMin";
            this.numEndMin.PopUpCalculator.AllowPopUp = false;
            this.numEndMin.Size = new System.Drawing.Size(30, 20);
            this.numEndMin.TabIndex = 8;
            // 
            // numEndHour
            // 
            this.numEndHour.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numEndHour.ErrorString = null;
            this.numEndHour.FieldName = null;
            this.numEndHour.Fields.IntegerPart.MaxDigits = 12;
            this.numEndHour.Fields.IntegerPart.MinDigits = 1;
            this.numEndHour.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numEndHour.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numEndHour.HighlightText = true;
            this.numEndHour.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numEndHour.Location = new System.Drawing.Point(425, 17);
            this.numEndHour.MaxValue = new decimal(new int[] {
            99,
            0,
            0,
            0});
            this.numEndHour.MinValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.numEndHour.Name = "numEndHour";
            this.numEndHour.PopUpCalculator.AllowPopUp = false;
            this.numEndHour.Size = new System.Drawing.Size(30, 20);
            this.numEndHour.TabIndex = 6;
            // 
            // numBeginMin
            // 
            this.numBeginMin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numBeginMin.ErrorString = null;
            this.numBeginMin.FieldName = null;
            this.numBeginMin.Fields.IntegerPart.MaxDigits = 12;
            this.numBeginMin.Fields.IntegerPart.MinDigits = 1;
            this.numBeginMin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numBeginMin.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numBeginMin.HighlightText = true;
            this.numBeginMin.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numBeginMin.Location = new System.Drawing.Point(351, 17);
            this.numBeginMin.MaxValue = new decimal(new int[] {
            59,
            0,
            0,
            0});
            this.numBeginMin.MinValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.numBeginMin.Name = "numBeginMin";
            this.numBeginMin.PopUpCalculator.AllowPopUp = false;
            this.numBeginMin.Size = new System.Drawing.Size(30, 20);
            this.numBeginMin.TabIndex = 3;
            // 
            // numBeginHour
            // 
            this.numBeginHour.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numBeginHour.ErrorString = null;
            this.numBeginHour.FieldName = null;
            this.numBeginHour.Fields.IntegerPart.MaxDigits = 12;
            this.numBeginHour.Fields.IntegerPart.MinDigits = 1;
            this.numBeginHour.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numBeginHour.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numBeginHour.HighlightText = true;
            this.numBeginHour.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numBeginHour.Location = new System.Drawing.Point(298, 17);
            this.numBeginHour.MaxValue = new decimal(new int[] {
            23,
            0,
            0,
            0});
            this.numBeginHour.MinValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.numBeginHour.Name = "numBeginHour";
            this.numBeginHour.PopUpCalculator.AllowPopUp = false;
            this.numBeginHour.Size = new System.Drawing.Size(30, 20);
            this.numBeginHour.TabIndex = 1;
            // 
            // cboRider
            // 
            this.cboRider.DropDownHeight = 600;
            this.cboRider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboRider.DropDownWidth = 220;
            this.cboRider.FieldName = null;
            this.cboRider.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.cboRider.FormattingEnabled = true;
            this.cboRider.IntegralHeight = false;
            this.cboRider.ItemID = null;
            this.cboRider.Location = new System.Drawing.Point(94, 16);
            this.cboRider.MaxDropDownItems = 25;
            this.cboRider.Name = "cboRider";
            this.cboRider.Size = new System.Drawing.Size(153, 20);
            this.cboRider.TabIndex = 0;
            // 
            // grpRider
            // 
            this.grpRider.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpRider.Controls.Add(this.Label10);
            this.grpRider.Controls.Add(this.Label11);
            this.grpRider.Controls.Add(this.Label9);
            this.grpRider.Controls.Add(this.Label8);
            this.grpRider.Controls.Add(this.Label6);
            this.grpRider.Controls.Add(this.numEndMin);
            this.grpRider.Controls.Add(this.numEndHour);
            this.grpRider.Controls.Add(this.numBeginMin);
            this.grpRider.Controls.Add(this.numBeginHour);
            this.grpRider.Controls.Add(this.cboRider);
            this.grpRider.Location = new System.Drawing.Point(30, 191);
            this.grpRider.Name = "grpRider";
            this.grpRider.Size = new System.Drawing.Size(551, 45);
            this.grpRider.TabIndex = 3;
            this.grpRider.TabStop = false;
            // 
            // txtTitle
            // 
            this.txtTitle.DropDown.AllowDrop = false;
            this.txtTitle.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtTitle.EllipsisString = "...";
            this.txtTitle.FieldName = null;
            this.txtTitle.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.txtTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtTitle.HighlightText = true;
            this.txtTitle.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtTitle.Location = new System.Drawing.Point(94, 10);
            this.txtTitle.Name = "txtTitle";
            this.txtTitle.Padding = new System.Windows.Forms.Padding(4, 3, 3, 3);
            this.txtTitle.Size = new System.Drawing.Size(233, 30);
            this.txtTitle.TabIndex = 0;
            // 
            // dwnRegDate
            // 
            this.dwnRegDate.Name = "dwnRegDate";
            // 
            // cboPattern
            // 
            this.cboPattern.DropDownHeight = 440;
            this.cboPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPattern.FieldName = null;
            this.cboPattern.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.cboPattern.FormattingEnabled = true;
            this.cboPattern.IntegralHeight = false;
            this.cboPattern.ItemHeight = 12;
            this.cboPattern.ItemID = null;
            this.cboPattern.Location = new System.Drawing.Point(94, 15);
            this.cboPattern.MaxDropDownItems = 25;
            this.cboPattern.Name = "cboPattern";
            this.cboPattern.Size = new System.Drawing.Size(233, 20);
            this.cboPattern.TabIndex = 0;
            this.cboPattern.SelectedIndexChanged += new System.EventHandler(this.cboPattern_SelectedIndexChanged);
            // 
            // grpPattern
            // 
            this.grpPattern.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpPattern.Controls.Add(this.numDistance);
            this.grpPattern.Controls.Add(this.label12);
            this.grpPattern.Controls.Add(this.cboPattern);
            this.grpPattern.Location = new System.Drawing.Point(30, 74);
            this.grpPattern.Name = "grpPattern";
            this.grpPattern.Size = new System.Drawing.Size(551, 45);
            this.grpPattern.TabIndex = 1;
            this.grpPattern.TabStop = false;
            this.grpPattern.Text = "配送種別";
            // 
            // numDistance
            // 
            this.numDistance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField3.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numDistance.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
        numberSignDisplayField3,
        numberIntegerPartDisplayField3});
            this.numDistance.ErrorString = null;
            this.numDistance.FieldName = null;
            this.numDistance.Fields.DecimalPart.MaxDigits = 0;
            this.numDistance.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numDistance.Fields.IntegerPart.MaxDigits = 9;
            this.numDistance.Fields.IntegerPart.MinDigits = 1;
            this.numDistance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.numDistance.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numDistance.HighlightText = true;
            this.numDistance.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numDistance.Location = new System.Drawing.Point(446, 17);
            this.numDistance.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numDistance.MinValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.numDistance.Name = "numDistance";
            this.numDistance.PopUpCalculator.AllowPopUp = false;
            this.numDistance.Size = new System.Drawing.Size(65, 20);
            this.numDistance.TabIndex = 2;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(409, 22);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(29, 12);
            this.label12.TabIndex = 1;
            this.label12.Text = "距離";
            this.label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // dateFrom
            // 
            this.dateFrom.AlternateText.DisplayNull.Text = " ";
            this.dateFrom.AlternateText.Null.Text = " ";
            this.dateFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            dateYearDisplayField1.ShowLeadingZero = true;
            dateLiteralDisplayField1.Text = "年";
            dateLiteralDisplayField2.Text = "月";
            dateLiteralDisplayField3.Text = "日 (";
            dateWeekdayDisplayField1.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Abbreviated;
            dateLiteralDisplayField4.Text = ") ";
            this.dateFrom.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
        dateYearDisplayField1,
        dateLiteralDisplayField1,
        dateMonthDisplayField1,
        dateLiteralDisplayField2,
        dateDayDisplayField1,
        dateLiteralDisplayField3,
        dateWeekdayDisplayField1,
        dateLiteralDisplayField4});
            this.dateFrom.DisplayFormat = "";
            this.dateFrom.FieldName = null;
            this.dateFrom.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.dateFrom.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateFrom.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.dateFrom.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.dateFrom.Location = new System.Drawing.Point(94, 18);
            this.dateFrom.Name = "dateFrom";
            this.dateFrom.Padding = new System.Windows.Forms.Padding(5, 1, 1, 1);
            this.dateFrom.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay;
            this.dateFrom.Size = new System.Drawing.Size(153, 20);
            this.dateFrom.TabIndex = 0;
            this.dateFrom.Value = new System.DateTime(2009, 7, 2, 16, 20, 23, 0);
            // 
            // dateTo
            // 
            this.dateTo.AlternateText.DisplayNull.Text = " ";
            this.dateTo.AlternateText.Null.Text = " ";
            this.dateTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            dateYearDisplayField2.ShowLeadingZero = true;
            dateLiteralDisplayField5.Text = "年";
            dateLiteralDisplayField6.Text = "月";
            dateLiteralDisplayField7.Text = "日 (";
            dateWeekdayDisplayField2.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Abbreviated;
            dateLiteralDisplayField8.Text = ")  ";
            this.dateTo.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
        dateYearDisplayField2,
        dateLiteralDisplayField5,
        dateMonthDisplayField2,
        dateLiteralDisplayField6,
        dateDayDisplayField2,
        dateLiteralDisplayField7,
        dateWeekdayDisplayField2,
        dateLiteralDisplayField8});
            this.dateTo.DisplayFormat = "";
            this.dateTo.FieldName = null;
            this.dateTo.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.dateTo.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.dateTo.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.dateTo.Location = new System.Drawing.Point(298, 18);
            this.dateTo.Name = "dateTo";
            this.dateTo.Padding = new System.Windows.Forms.Padding(5, 1, 1, 1);
            this.dateTo.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay;
            this.dateTo.Size = new System.Drawing.Size(149, 20);
            this.dateTo.TabIndex = 2;
            this.dateTo.Value = new System.DateTime(2009, 7, 2, 16, 21, 8, 0);
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.Location = new System.Drawing.Point(263, 22);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(17, 12);
            this.Label7.TabIndex = 1;
            this.Label7.Text = "～";
            // 
            // week
            // 
            this.week.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.week.BackColor = System.Drawing.Color.Transparent;
            this.week.Header = "曜日";
            this.week.Location = new System.Drawing.Point(30, 248);
            this.week.Name = "week";
            this.week.Size = new System.Drawing.Size(551, 45);
            this.week.TabIndex = 4;
            this.week.Tooltip = null;
            // 
            // grpLong
            // 
            this.grpLong.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpLong.Controls.Add(this.dateTo);
            this.grpLong.Controls.Add(this.Label7);
            this.grpLong.Controls.Add(this.dateFrom);
            this.grpLong.Location = new System.Drawing.Point(30, 134);
            this.grpLong.Name = "grpLong";
            this.grpLong.Size = new System.Drawing.Size(551, 45);
            this.grpLong.TabIndex = 2;
            this.grpLong.TabStop = false;
            this.grpLong.Text = "契約期間";
            // 
            // pnlManey
            // 
            this.pnlManey.Controls.Add(this.pnlCharterTitle);
            this.pnlManey.Controls.Add(this.week);
            this.pnlManey.Controls.Add(this.grpRider);
            this.pnlManey.Controls.Add(this.grpCharge);
            this.pnlManey.Controls.Add(this.grpLong);
            this.pnlManey.Controls.Add(this.grpPattern);
            this.pnlManey.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlManey.Location = new System.Drawing.Point(620, 12);
            this.pnlManey.Margin = new System.Windows.Forms.Padding(0);
            this.pnlManey.Name = "pnlManey";
            this.tlpMain.SetRowSpan(this.pnlManey, 4);
            this.pnlManey.Size = new System.Drawing.Size(608, 456);
            this.pnlManey.TabIndex = 0;
            // 
            // pnlCharterTitle
            // 
            this.pnlCharterTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlCharterTitle.Controls.Add(this.txtTitle);
            this.pnlCharterTitle.Location = new System.Drawing.Point(30, 3);
            this.pnlCharterTitle.Name = "pnlCharterTitle";
            this.pnlCharterTitle.Size = new System.Drawing.Size(551, 50);
            this.pnlCharterTitle.TabIndex = 0;
            // 
            // tblBase
            // 
            this.tblBase.ColumnCount = 1;
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblBase.Controls.Add(this.tlpCommands, 0, 5);
            this.tblBase.Controls.Add(this.tlpBottom, 0, 3);
            this.tblBase.Controls.Add(this.tlpMain, 0, 1);
            this.tblBase.Controls.Add(this.pnlTitle, 0, 0);
            this.tblBase.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblBase.Location = new System.Drawing.Point(0, 0);
            this.tblBase.Margin = new System.Windows.Forms.Padding(0);
            this.tblBase.Name = "tblBase";
            this.tblBase.RowCount = 7;
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 62F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.Size = new System.Drawing.Size(1234, 688);
            this.tblBase.TabIndex = 1;
            // 
            // tlpCommands
            // 
            this.tlpCommands.BackColor = System.Drawing.Color.Transparent;
            this.tlpCommands.ColumnCount = 17;
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.Controls.Add(this.btnClose, 15, 0);
            this.tlpCommands.Controls.Add(this.btnRegist, 13, 0);
            this.tlpCommands.Controls.Add(this.btnClear, 12, 0);
            this.tlpCommands.Controls.Add(this.btnDelete, 1, 0);
            this.tlpCommands.Controls.Add(this.btnF02, 2, 0);
            this.tlpCommands.Controls.Add(this.btnF03, 3, 0);
            this.tlpCommands.Controls.Add(this.btnF04, 4, 0);
            this.tlpCommands.Controls.Add(this.btnF05, 6, 0);
            this.tlpCommands.Controls.Add(this.btnF06, 7, 0);
            this.tlpCommands.Controls.Add(this.btnF07, 8, 0);
            this.tlpCommands.Controls.Add(this.btnF08, 9, 0);
            this.tlpCommands.Controls.Add(this.btnF09, 11, 0);
            this.tlpCommands.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpCommands.Location = new System.Drawing.Point(0, 652);
            this.tlpCommands.Margin = new System.Windows.Forms.Padding(0);
            this.tlpCommands.Name = "tlpCommands";
            this.tlpCommands.RowCount = 1;
            this.tlpCommands.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpCommands.Size = new System.Drawing.Size(1234, 30);
            this.tlpCommands.TabIndex = 2;
            // 
            // btnClose
            // 
            this.btnClose.BackColor = System.Drawing.Color.MistyRose;
            this.btnClose.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnClose.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnClose.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnClose.ForeColor = System.Drawing.Color.DarkRed;
            this.btnClose.Location = new System.Drawing.Point(1131, 0);
            this.btnClose.Margin = new System.Windows.Forms.Padding(0);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(95, 30);
            this.btnClose.TabIndex = 11;
            this.btnClose.Text = "閉じる(F12)";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnRegist
            // 
            this.btnRegist.BackColor = System.Drawing.Color.LightCyan;
            this.btnRegist.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnRegist.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnRegist.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnRegist.ForeColor = System.Drawing.Color.Navy;
            this.btnRegist.Location = new System.Drawing.Point(1028, 0);
            this.btnRegist.Margin = new System.Windows.Forms.Padding(0);
            this.btnRegist.Name = "btnRegist";
            this.btnRegist.Size = new System.Drawing.Size(95, 30);
            this.btnRegist.TabIndex = 10;
            this.btnRegist.Text = "登 録(F11)";
            this.btnRegist.UseVisualStyleBackColor = false;
            this.btnRegist.Click += new System.EventHandler(this.btnRegist_Click);
            // 
            // btnClear
            // 
            this.btnClear.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnClear.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnClear.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnClear.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnClear.Location = new System.Drawing.Point(933, 0);
            this.btnClear.Margin = new System.Windows.Forms.Padding(0);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(95, 30);
            this.btnClear.TabIndex = 9;
            this.btnClear.Text = "クリアー(F4)";
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnDelete.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnDelete.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnDelete.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnDelete.Location = new System.Drawing.Point(8, 0);
            this.btnDelete.Margin = new System.Windows.Forms.Padding(0);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(95, 30);
            this.btnDelete.TabIndex = 0;
            this.btnDelete.Text = "削 除(F1)";
            this.btnDelete.UseVisualStyleBackColor = false;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnF02
            // 
            this.btnF02.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF02.Enabled = false;
            this.btnF02.Location = new System.Drawing.Point(103, 0);
            this.btnF02.Margin = new System.Windows.Forms.Padding(0);
            this.btnF02.Name = "btnF02";
            this.btnF02.Size = new System.Drawing.Size(95, 30);
            this.btnF02.TabIndex = 1;
            this.btnF02.UseVisualStyleBackColor = true;
            // 
            // btnF03
            // 
            this.btnF03.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF03.Enabled = false;
            this.btnF03.Location = new System.Drawing.Point(198, 0);
            this.btnF03.Margin = new System.Windows.Forms.Padding(0);
            this.btnF03.Name = "btnF03";
            this.btnF03.Size = new System.Drawing.Size(95, 30);
            this.btnF03.TabIndex = 2;
            this.btnF03.UseVisualStyleBackColor = true;
            // 
            // btnF04
            // 
            this.btnF04.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF04.Enabled = false;
            this.btnF04.Location = new System.Drawing.Point(293, 0);
            this.btnF04.Margin = new System.Windows.Forms.Padding(0);
            this.btnF04.Name = "btnF04";
            this.btnF04.Size = new System.Drawing.Size(95, 30);
            this.btnF04.TabIndex = 3;
            this.btnF04.UseVisualStyleBackColor = true;
            // 
            // btnF05
            // 
            this.btnF05.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF05.Enabled = false;
            this.btnF05.Location = new System.Drawing.Point(423, 0);
            this.btnF05.Margin = new System.Windows.Forms.Padding(0);
            this.btnF05.Name = "btnF05";
            this.btnF05.Size = new System.Drawing.Size(95, 30);
            this.btnF05.TabIndex = 4;
            this.btnF05.UseVisualStyleBackColor = true;
            // 
            // btnF06
            // 
            this.btnF06.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF06.Enabled = false;
            this.btnF06.Location = new System.Drawing.Point(518, 0);
            this.btnF06.Margin = new System.Windows.Forms.Padding(0);
            this.btnF06.Name = "btnF06";
            this.btnF06.Size = new System.Drawing.Size(95, 30);
            this.btnF06.TabIndex = 5;
            this.btnF06.UseVisualStyleBackColor = true;
            // 
            // btnF07
            // 
            this.btnF07.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF07.Enabled = false;
            this.btnF07.Location = new System.Drawing.Point(613, 0);
            this.btnF07.Margin = new System.Windows.Forms.Padding(0);
            this.btnF07.Name = "btnF07";
            this.btnF07.Size = new System.Drawing.Size(95, 30);
            this.btnF07.TabIndex = 6;
            this.btnF07.UseVisualStyleBackColor = true;
            // 
            // btnF08
            // 
            this.btnF08.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF08.Enabled = false;
            this.btnF08.Location = new System.Drawing.Point(708, 0);
            this.btnF08.Margin = new System.Windows.Forms.Padding(0);
            this.btnF08.Name = "btnF08";
            this.btnF08.Size = new System.Drawing.Size(95, 30);
            this.btnF08.TabIndex = 7;
            this.btnF08.UseVisualStyleBackColor = true;
            // 
            // btnF09
            // 
            this.btnF09.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnF09.Enabled = false;
            this.btnF09.Location = new System.Drawing.Point(838, 0);
            this.btnF09.Margin = new System.Windows.Forms.Padding(0);
            this.btnF09.Name = "btnF09";
            this.btnF09.Size = new System.Drawing.Size(95, 30);
            this.btnF09.TabIndex = 8;
            this.btnF09.UseVisualStyleBackColor = true;
            // 
            // tlpBottom
            // 
            this.tlpBottom.ColumnCount = 2;
            this.tlpBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpBottom.Controls.Add(this.tlpNote, 1, 0);
            this.tlpBottom.Controls.Add(this.pnlUpdate, 0, 0);
            this.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpBottom.Location = new System.Drawing.Point(0, 580);
            this.tlpBottom.Margin = new System.Windows.Forms.Padding(0);
            this.tlpBottom.Name = "tlpBottom";
            this.tlpBottom.RowCount = 1;
            this.tlpBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpBottom.Size = new System.Drawing.Size(1234, 66);
            this.tlpBottom.TabIndex = 2;
            // 
            // tlpNote
            // 
            this.tlpNote.ColumnCount = 8;
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 129F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpNote.Controls.Add(lblNoteDenpyo, 1, 0);
            this.tlpNote.Controls.Add(this.txtNoteOrder, 1, 1);
            this.tlpNote.Controls.Add(this.txtNoteAccount, 5, 1);
            this.tlpNote.Controls.Add(lblNoteSeikyu, 5, 0);
            this.tlpNote.Controls.Add(this.chkTuuchi, 2, 0);
            this.tlpNote.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpNote.Location = new System.Drawing.Point(617, 0);
            this.tlpNote.Margin = new System.Windows.Forms.Padding(0);
            this.tlpNote.Name = "tlpNote";
            this.tlpNote.RowCount = 3;
            this.tlpNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40F));
            this.tlpNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpNote.Size = new System.Drawing.Size(617, 66);
            this.tlpNote.TabIndex = 1;
            // 
            // txtNoteOrder
            // 
            this.tlpNote.SetColumnSpan(this.txtNoteOrder, 3);
            this.txtNoteOrder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtNoteOrder.DropDown.AllowDrop = false;
            this.txtNoteOrder.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtNoteOrder.EllipsisString = "...";
            this.txtNoteOrder.FieldName = null;
            this.txtNoteOrder.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.txtNoteOrder.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtNoteOrder.HighlightText = true;
            this.txtNoteOrder.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtNoteOrder.Location = new System.Drawing.Point(8, 20);
            this.txtNoteOrder.Margin = new System.Windows.Forms.Padding(0);
            this.txtNoteOrder.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtNoteOrder.Multiline = true;
            this.txtNoteOrder.Name = "txtNoteOrder";
            this.txtNoteOrder.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Automatic;
            this.txtNoteOrder.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtNoteOrder.Size = new System.Drawing.Size(388, 40);
            this.txtNoteOrder.TabIndex = 1;
            this.txtNoteOrder.WrapMode = GrapeCity.Win.Editors.WrapMode.NoWrap;
            // 
            // txtNoteAccount
            // 
            this.tlpNote.SetColumnSpan(this.txtNoteAccount, 2);
            this.txtNoteAccount.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtNoteAccount.DropDown.AllowDrop = false;
            this.txtNoteAccount.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtNoteAccount.EllipsisString = "...";
            this.txtNoteAccount.FieldName = null;
            this.txtNoteAccount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.txtNoteAccount.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtNoteAccount.HighlightText = true;
            this.txtNoteAccount.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtNoteAccount.Location = new System.Drawing.Point(400, 20);
            this.txtNoteAccount.Margin = new System.Windows.Forms.Padding(0);
            this.txtNoteAccount.MaxLength = 38;
            this.txtNoteAccount.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtNoteAccount.Multiline = true;
            this.txtNoteAccount.Name = "txtNoteAccount";
            this.txtNoteAccount.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Automatic;
            this.txtNoteAccount.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtNoteAccount.Size = new System.Drawing.Size(209, 40);
            this.txtNoteAccount.TabIndex = 4;
            // 
            // chkTuuchi
            // 
            this.chkTuuchi.AutoSize = true;
            this.chkTuuchi.Checked = true;
            this.chkTuuchi.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkTuuchi.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkTuuchi.Location = new System.Drawing.Point(68, 0);
            this.chkTuuchi.Margin = new System.Windows.Forms.Padding(0);
            this.chkTuuchi.Name = "chkTuuchi";
            this.chkTuuchi.Size = new System.Drawing.Size(208, 20);
            this.chkTuuchi.TabIndex = 2;
            this.chkTuuchi.Text = "通知";
            this.chkTuuchi.UseVisualStyleBackColor = true;
            // 
            // pnlUpdate
            // 
            this.pnlUpdate.Controls.Add(this.Label4);
            this.pnlUpdate.Controls.Add(this.Label3);
            this.pnlUpdate.Controls.Add(this.Label2);
            this.pnlUpdate.Controls.Add(this.Label1);
            this.pnlUpdate.Controls.Add(this.txtUpdater);
            this.pnlUpdate.Controls.Add(this.txtRegister);
            this.pnlUpdate.Controls.Add(this.dateUpdate);
            this.pnlUpdate.Controls.Add(this.dateRegist);
            this.pnlUpdate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlUpdate.Location = new System.Drawing.Point(0, 0);
            this.pnlUpdate.Margin = new System.Windows.Forms.Padding(0);
            this.pnlUpdate.Name = "pnlUpdate";
            this.pnlUpdate.Size = new System.Drawing.Size(617, 66);
            this.pnlUpdate.TabIndex = 0;
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Location = new System.Drawing.Point(278, 40);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(41, 12);
            this.Label4.TabIndex = 6;
            this.Label4.Text = "更新者";
            this.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(278, 14);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(41, 12);
            this.Label3.TabIndex = 2;
            this.Label3.Text = "登録者";
            this.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(12, 42);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(53, 12);
            this.Label2.TabIndex = 4;
            this.Label2.Text = "更新日時";
            this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(12, 14);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(53, 12);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "登録日時";
            this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtUpdater
            // 
            this.txtUpdater.BackColor = System.Drawing.Color.AliceBlue;
            this.txtUpdater.DropDown.AllowDrop = false;
            this.txtUpdater.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtUpdater.EllipsisString = "...";
            this.txtUpdater.FieldName = null;
            this.txtUpdater.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.txtUpdater.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtUpdater.HighlightText = true;
            this.txtUpdater.Location = new System.Drawing.Point(325, 37);
            this.txtUpdater.Name = "txtUpdater";
            this.txtUpdater.ReadOnly = true;
            this.txtUpdater.Size = new System.Drawing.Size(120, 20);
            this.txtUpdater.TabIndex = 7;
            this.txtUpdater.TabStop = false;
            // 
            // txtRegister
            // 
            this.txtRegister.BackColor = System.Drawing.Color.AliceBlue;
            this.txtRegister.DropDown.AllowDrop = false;
            this.txtRegister.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtRegister.EllipsisString = "...";
            this.txtRegister.FieldName = null;
            this.txtRegister.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.txtRegister.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtRegister.HighlightText = true;
            this.txtRegister.Location = new System.Drawing.Point(325, 9);
            this.txtRegister.Name = "txtRegister";
            this.txtRegister.ReadOnly = true;
            this.txtRegister.Size = new System.Drawing.Size(120, 20);
            this.txtRegister.TabIndex = 3;
            this.txtRegister.TabStop = false;
            // 
            // dateUpdate
            // 
            this.dateUpdate.AlternateText.DisplayNull.Text = " ";
            this.dateUpdate.AlternateText.Null.Text = " ";
            this.dateUpdate.BackColor = System.Drawing.Color.AliceBlue;
            this.dateUpdate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            dateYearDisplayField4.ShowLeadingZero = true;
            dateLiteralDisplayField9.Text = "/";
            dateMonthDisplayField4.ShowLeadingZero = true;
            dateLiteralDisplayField10.Text = "/";
            dateDayDisplayField4.ShowLeadingZero = true;
            dateLiteralDisplayField11.Text = " (";
            dateWeekdayDisplayField4.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Abbreviated;
            dateLiteralDisplayField12.Text = ") ";
            dateHourDisplayField2.ShowLeadingZero = true;
            dateLiteralDisplayField13.Text = ":";
            dateMinuteDisplayField2.ShowLeadingZero = true;
            dateLiteralDisplayField14.Text = ":";
            dateSecondDisplayField2.ShowLeadingZero = true;
            this.dateUpdate.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
        dateYearDisplayField4,
        dateLiteralDisplayField9,
        dateMonthDisplayField4,
        dateLiteralDisplayField10,
        dateDayDisplayField4,
        dateLiteralDisplayField11,
        dateWeekdayDisplayField4,
        dateLiteralDisplayField12,
        dateHourDisplayField2,
        dateLiteralDisplayField13,
        dateMinuteDisplayField2,
        dateLiteralDisplayField14,
        dateSecondDisplayField2});
            this.dateUpdate.DisplayFormat = "yyyy/MM/dd (ddd) HH:mm:ss";
            this.dateUpdate.DropDown.AllowDrop = false;
            this.dateUpdate.FieldName = null;
            this.dateUpdate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.dateUpdate.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateUpdate.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.dateUpdate.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.dateUpdate.Location = new System.Drawing.Point(85, 37);
            this.dateUpdate.Name = "dateUpdate";
            this.dateUpdate.ReadOnly = true;
            this.dateUpdate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay;
            this.dateUpdate.Size = new System.Drawing.Size(165, 20);
            this.dateUpdate.TabIndex = 5;
            this.dateUpdate.TabStop = false;
            this.dateUpdate.Value = new System.DateTime(2009, 7, 1, 18, 54, 26, 0);
            // 
            // dateRegist
            // 
            this.dateRegist.AlternateText.DisplayNull.Text = " ";
            this.dateRegist.AlternateText.Null.Text = " ";
            this.dateRegist.BackColor = System.Drawing.Color.AliceBlue;
            this.dateRegist.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            dateYearDisplayField3.ShowLeadingZero = true;
            dateLiteralDisplayField15.Text = "/";
            dateMonthDisplayField3.ShowLeadingZero = true;
            dateLiteralDisplayField16.Text = "/";
            dateDayDisplayField3.ShowLeadingZero = true;
            dateLiteralDisplayField17.Text = " (";
            dateWeekdayDisplayField3.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Abbreviated;
            dateLiteralDisplayField18.Text = ") ";
            dateHourDisplayField1.ShowLeadingZero = true;
            dateLiteralDisplayField19.Text = ":";
            dateMinuteDisplayField1.ShowLeadingZero = true;
            dateLiteralDisplayField20.Text = ":";
            dateSecondDisplayField1.ShowLeadingZero = true;
            this.dateRegist.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
        dateYearDisplayField3,
        dateLiteralDisplayField15,
        dateMonthDisplayField3,
        dateLiteralDisplayField16,
        dateDayDisplayField3,
        dateLiteralDisplayField17,
        dateWeekdayDisplayField3,
        dateLiteralDisplayField18,
        dateHourDisplayField1,
        dateLiteralDisplayField19,
        dateMinuteDisplayField1,
        dateLiteralDisplayField20,
        dateSecondDisplayField1});
            this.dateRegist.DisplayFormat = "yyyy/MM/dd (ddd) HH:mm:ss";
            this.dateRegist.DropDown.AllowDrop = false;
            this.dateRegist.FieldName = null;
            this.dateRegist.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal;
            this.dateRegist.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateRegist.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.dateRegist.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.dateRegist.Location = new System.Drawing.Point(85, 9);
            this.dateRegist.Name = "dateRegist";
            this.dateRegist.ReadOnly = true;
            this.dateRegist.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay;
            this.dateRegist.Size = new System.Drawing.Size(165, 20);
            this.dateRegist.TabIndex = 1;
            this.dateRegist.TabStop = false;
            this.dateRegist.Value = new System.DateTime(2009, 7, 1, 18, 54, 18, 0);
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 5;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tlpMain.Controls.Add(this.cstClient, 1, 1);
            this.tlpMain.Controls.Add(this.cstAccount, 1, 3);
            this.tlpMain.Controls.Add(this.payment, 1, 4);
            this.tlpMain.Controls.Add(this.pnlManey, 3, 1);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 62);
            this.tlpMain.Margin = new System.Windows.Forms.Padding(0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 6;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.Size = new System.Drawing.Size(1234, 512);
            this.tlpMain.TabIndex = 1;
            // 
            // pnlTitle
            // 
            this.pnlTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlTitle.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlTitle.BackgroundImage")));
            this.pnlTitle.Location = new System.Drawing.Point(0, 0);
            this.pnlTitle.Margin = new System.Windows.Forms.Padding(0);
            this.pnlTitle.Name = "pnlTitle";
            this.pnlTitle.Size = new System.Drawing.Size(1234, 62);
            this.pnlTitle.TabIndex = 0;
            // 
            // CharterForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1234, 688);
            this.Controls.Add(this.tblBase);
            this.Name = "CharterForm";
            this.Text = "常駐便登録";
            this.grpRiderPrice.ResumeLayout(false);
            this.grpRiderPrice.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numRiderSingly)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRiderMonthly)).EndInit();
            this.grpCharge.ResumeLayout(false);
            this.grpCharter.ResumeLayout(false);
            this.grpCharter.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numMonthly)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSingly)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numEndMin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numEndHour)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numBeginMin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numBeginHour)).EndInit();
            this.grpRider.ResumeLayout(false);
            this.grpRider.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTitle)).EndInit();
            this.grpPattern.ResumeLayout(false);
            this.grpPattern.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDistance)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateFrom)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTo)).EndInit();
            this.grpLong.ResumeLayout(false);
            this.grpLong.PerformLayout();
            this.pnlManey.ResumeLayout(false);
            this.pnlCharterTitle.ResumeLayout(false);
            this.tblBase.ResumeLayout(false);
            this.tlpCommands.ResumeLayout(false);
            this.tlpBottom.ResumeLayout(false);
            this.tlpNote.ResumeLayout(false);
            this.tlpNote.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteOrder)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteAccount)).EndInit();
            this.pnlUpdate.ResumeLayout(false);
            this.pnlUpdate.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtUpdater)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRegister)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateUpdate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateRegist)).EndInit();
            this.tlpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
