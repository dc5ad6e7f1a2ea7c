Partial Public NotInheritable Class CustomerEditForm
    Inherits BaseMasterEditForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DateYearDisplayField1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField1 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateDayDisplayField1 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField()
        Dim DateYearDisplayField2 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField3 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField2 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField4 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateDayDisplayField2 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomerEditForm))
        Dim DateYearDisplayField3 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField5 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField3 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField6 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateDayDisplayField3 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField()
        Me.cdtEndDate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.cdtBeginDate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.btnSearchKaisha = New Belmeren.dss.Business.SearchButton(Me.components)
        Me.btnAddress = New Belmeren.dss.Business.SearchButton(Me.components)
        Me.grpFinishInform = New Belmeren.Tools.Controls2.ExGroupBox(Me.components)
        Me.rdoFinishInformNo = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoFinishInformYes = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.grpPayWay = New Belmeren.Tools.Controls2.ExGroupBox(Me.components)
        Me.rdoCredit = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoDeferredCharge = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoMonthlyCollect = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoCash = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.cboTransfer = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.rdoMonthlyCharge = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.clblPaysaki = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblEdgeCash = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cboPaySite = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.clblEdgeMonthlyCharge = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblPaySite = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblEdgeMonthlyCollect = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblDate2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblEdge = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cboPayDate = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.clblPayDate = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblDate1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cboCloseDate = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.clblCloseDate = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cboPattern = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.ExLabel1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cboKaishaCD = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.clblKaishaCD = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblCustomerCD = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtCustomerCode = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.chkCustomerType5 = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkCustomerType4 = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkCustomerType3 = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkCustomerType2 = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkCustomerType1 = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.clblCustomerKbn = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblCustomerNameKana = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel08 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtMemo = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblBikou = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblMemo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtBikou = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblEigyouTantou = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtEigyouTantou = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblFax = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtFax = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel10 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel10 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel9 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel09 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel8 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblTel2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblTel7 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel07 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel6 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel06 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel5 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel05 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel4 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel04 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtTel02 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel3 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel03 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTel01 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblJusho3 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtJusho3 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblJusho2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtJusho2 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.cboPrefecture = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.clblJusho1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblZipCode = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtZipCode = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTantou = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtTantou = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblPost = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtPost = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblBranch = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtBranch = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtCustomerKana = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblCustomerName = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.txtCustomerName = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblPeriod = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblFromTo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlLine3 = New System.Windows.Forms.Panel()
        Me.ShapeContainer3 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnlLine2 = New System.Windows.Forms.Panel()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnlCustomerType = New System.Windows.Forms.Panel()
        Me.tlpCompanyCode = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlPersonName = New System.Windows.Forms.Panel()
        Me.tblTelephone = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlTel = New System.Windows.Forms.Panel()
        Me.ｃlblTelephone = New System.Windows.Forms.Label()
        Me.pnlPerson = New System.Windows.Forms.Panel()
        Me.lblSalesPerson = New System.Windows.Forms.Label()
        Me.tblCustomrCode = New System.Windows.Forms.TableLayoutPanel()
        Me.checkIsPublicInstitution = New System.Windows.Forms.CheckBox()
        Me.tblMailAddress1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtMailAddress2 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtMailAddress1 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.lblMailAddress2 = New System.Windows.Forms.Label()
        Me.lblMailAddress1 = New System.Windows.Forms.Label()
        Me.tblMailAddress2 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtMailAddress4 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtMailAddress3 = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.lblMailAddress4 = New System.Windows.Forms.Label()
        Me.lblMailAddress3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlLine1 = New System.Windows.Forms.Panel()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnZipcode = New System.Windows.Forms.Button()
        Me.grpData = New System.Windows.Forms.GroupBox()
        Me.mrowDiscount = New GrapeCity.Win.MultiRow.GcMultiRow()
        Me.customerDiscountTemplate = New Belmeren.dss.Business.CustomerDiscountTemplate()
        Me.groupWaribiki = New System.Windows.Forms.GroupBox()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.customerAccount = New Belmeren.dss.Business.CustomerControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlAccount = New System.Windows.Forms.Panel()
        Me.lblAccountCode = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.groupPattern = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.ExLabel2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cdtHistorySearchBegin = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        CType(Me.ctxtUpdOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtRegOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtUpdDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtRegDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cdtEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cdtBeginDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFinishInform.SuspendLayout()
        Me.grpPayWay.SuspendLayout()
        CType(Me.txtCustomerCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel08, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEigyouTantou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel09, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel07, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJusho3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJusho2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTantou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBranch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerKana, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblBase.SuspendLayout()
        Me.pnlLine3.SuspendLayout()
        Me.pnlLine2.SuspendLayout()
        Me.pnlCustomerType.SuspendLayout()
        Me.tlpCompanyCode.SuspendLayout()
        Me.tblTelephone.SuspendLayout()
        Me.pnlPerson.SuspendLayout()
        Me.tblCustomrCode.SuspendLayout()
        Me.tblMailAddress1.SuspendLayout()
        CType(Me.txtMailAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMailAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblMailAddress2.SuspendLayout()
        CType(Me.txtMailAddress4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMailAddress3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLine1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpData.SuspendLayout()
        CType(Me.mrowDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupWaribiki.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.pnlAccount.SuspendLayout()
        Me.groupPattern.SuspendLayout()
        CType(Me.cdtHistorySearchBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbtnClear
        '
        Me.cbtnClear.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cbtnClear.Location = New System.Drawing.Point(885, 722)
        Me.cbtnClear.TabIndex = 13
        Me.cbtnClear.Text = "クリア(F4)"
        '
        'cbtnRegist
        '
        Me.cbtnRegist.Location = New System.Drawing.Point(986, 722)
        Me.cbtnRegist.TabIndex = 14
        '
        'cbtnDelete
        '
        Me.cbtnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbtnDelete.Location = New System.Drawing.Point(12, 720)
        Me.cbtnDelete.TabIndex = 11
        '
        'ctxtUpdOpe
        '
        Me.ctxtUpdOpe.DropDown.AllowDrop = False
        Me.ctxtUpdOpe.Location = New System.Drawing.Point(1072, 689)
        Me.ctxtUpdOpe.Size = New System.Drawing.Size(109, 20)
        Me.ctxtUpdOpe.TabIndex = 10
        Me.ctxtUpdOpe.Text = ""
        '
        'clblUpdOpe
        '
        Me.clblUpdOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblUpdOpe.Location = New System.Drawing.Point(1023, 688)
        Me.clblUpdOpe.TabIndex = 8
        '
        'ctxtRegOpe
        '
        Me.ctxtRegOpe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctxtRegOpe.DropDown.AllowDrop = False
        Me.ctxtRegOpe.Location = New System.Drawing.Point(1072, 663)
        Me.ctxtRegOpe.Size = New System.Drawing.Size(109, 20)
        Me.ctxtRegOpe.TabIndex = 9
        Me.ctxtRegOpe.Text = ""
        '
        'clblRegOpe
        '
        Me.clblRegOpe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clblRegOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblRegOpe.Location = New System.Drawing.Point(1023, 662)
        Me.clblRegOpe.TabIndex = 7
        '
        'ctxtUpdDate
        '
        Me.ctxtUpdDate.DropDown.AllowDrop = False
        Me.ctxtUpdDate.Location = New System.Drawing.Point(889, 689)
        Me.ctxtUpdDate.TabIndex = 6
        Me.ctxtUpdDate.Text = ""
        '
        'clblUpdDate
        '
        Me.clblUpdDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblUpdDate.Location = New System.Drawing.Point(831, 688)
        Me.clblUpdDate.TabIndex = 4
        '
        'ctxtRegDate
        '
        Me.ctxtRegDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctxtRegDate.DropDown.AllowDrop = False
        Me.ctxtRegDate.Location = New System.Drawing.Point(889, 663)
        Me.ctxtRegDate.TabIndex = 5
        Me.ctxtRegDate.Text = ""
        '
        'clblRegDate
        '
        Me.clblRegDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clblRegDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblRegDate.Location = New System.Drawing.Point(830, 662)
        Me.clblRegDate.TabIndex = 3
        '
        'cbtnClose
        '
        Me.cbtnClose.Location = New System.Drawing.Point(1087, 722)
        Me.cbtnClose.TabIndex = 15
        '
        'picLogo
        '
        Me.picLogo.Image = My.Resources.Resources.mst_customer_reg
        Me.picLogo.Size = New System.Drawing.Size(1194, 59)
        '
        'cdtEndDate
        '
        Me.cdtEndDate.AlternateText.DisplayNull.Text = " "
        Me.cdtEndDate.AlternateText.Null.Text = " "
        Me.cdtEndDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = "/"
        DateMonthDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = "/"
        DateDayDisplayField1.ShowLeadingZero = True
        Me.cdtEndDate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2, DateDayDisplayField1})
        Me.cdtEndDate.DisplayFormat = "yyyy/MM/dd"
        Me.cdtEndDate.FieldName = Nothing
        Me.cdtEndDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cdtEndDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cdtEndDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.cdtEndDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cdtEndDate.Location = New System.Drawing.Point(178, 18)
        Me.cdtEndDate.Name = "cdtEndDate"
        Me.cdtEndDate.RecommendedValue = New Date(9999, 12, 31, 23, 59, 59, 0)
        Me.cdtEndDate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.Always
        Me.cdtEndDate.Size = New System.Drawing.Size(85, 20)
        Me.cdtEndDate.TabIndex = 72
        Me.cdtEndDate.Value = New Date(2009, 3, 2, 19, 15, 15, 0)
        '
        'cdtBeginDate
        '
        Me.cdtBeginDate.AlternateText.DisplayNull.Text = " "
        Me.cdtBeginDate.AlternateText.Null.Text = " "
        Me.cdtBeginDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField3.Text = "/"
        DateMonthDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField4.Text = "/"
        DateDayDisplayField2.ShowLeadingZero = True
        Me.cdtBeginDate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField2, DateLiteralDisplayField3, DateMonthDisplayField2, DateLiteralDisplayField4, DateDayDisplayField2})
        Me.cdtBeginDate.DisplayFormat = "yyyy/MM/dd"
        Me.cdtBeginDate.FieldName = Nothing
        Me.cdtBeginDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cdtBeginDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cdtBeginDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.cdtBeginDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cdtBeginDate.Location = New System.Drawing.Point(71, 18)
        Me.cdtBeginDate.Name = "cdtBeginDate"
        Me.cdtBeginDate.RecommendedValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.cdtBeginDate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.Always
        Me.cdtBeginDate.Size = New System.Drawing.Size(75, 20)
        Me.cdtBeginDate.TabIndex = 70
        Me.cdtBeginDate.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'btnSearchKaisha
        '
        Me.btnSearchKaisha.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearchKaisha.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearchKaisha.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSearchKaisha.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSearchKaisha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearchKaisha.Image = CType(resources.GetObject("btnSearchKaisha.Image"), System.Drawing.Image)
        Me.btnSearchKaisha.Location = New System.Drawing.Point(0, 0)
        Me.btnSearchKaisha.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearchKaisha.Name = "btnSearchKaisha"
        Me.btnSearchKaisha.Size = New System.Drawing.Size(20, 18)
        Me.btnSearchKaisha.TabIndex = 0
        Me.btnSearchKaisha.UseVisualStyleBackColor = False
        '
        'btnAddress
        '
        Me.btnAddress.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddress.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddress.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddress.Image = My.Resources.Resources.house3
        Me.btnAddress.Location = New System.Drawing.Point(385, 0)
        Me.btnAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAddress.Name = "btnAddress"
        Me.btnAddress.Size = New System.Drawing.Size(20, 20)
        Me.btnAddress.TabIndex = 1
        Me.btnAddress.UseVisualStyleBackColor = False
        '
        'grpFinishInform
        '
        Me.grpFinishInform.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFinishInform.Controls.Add(Me.rdoFinishInformNo)
        Me.grpFinishInform.Controls.Add(Me.rdoFinishInformYes)
        Me.grpFinishInform.Location = New System.Drawing.Point(388, 663)
        Me.grpFinishInform.Margin = New System.Windows.Forms.Padding(0)
        Me.grpFinishInform.Name = "grpFinishInform"
        Me.grpFinishInform.Padding = New System.Windows.Forms.Padding(0)
        Me.grpFinishInform.Size = New System.Drawing.Size(171, 44)
        Me.grpFinishInform.TabIndex = 2
        Me.grpFinishInform.TabStop = False
        Me.grpFinishInform.Text = "終了報告"
        '
        'rdoFinishInformNo
        '
        Me.rdoFinishInformNo.Checked = True
        Me.rdoFinishInformNo.CheckedValue = CType(2, Short)
        Me.rdoFinishInformNo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoFinishInformNo.Location = New System.Drawing.Point(108, 13)
        Me.rdoFinishInformNo.Name = "rdoFinishInformNo"
        Me.rdoFinishInformNo.Size = New System.Drawing.Size(50, 24)
        Me.rdoFinishInformNo.TabIndex = 1
        Me.rdoFinishInformNo.TabStop = True
        Me.rdoFinishInformNo.Text = "無"
        Me.rdoFinishInformNo.UseVisualStyleBackColor = True
        '
        'rdoFinishInformYes
        '
        Me.rdoFinishInformYes.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoFinishInformYes.Location = New System.Drawing.Point(55, 13)
        Me.rdoFinishInformYes.Name = "rdoFinishInformYes"
        Me.rdoFinishInformYes.Size = New System.Drawing.Size(50, 24)
        Me.rdoFinishInformYes.TabIndex = 0
        Me.rdoFinishInformYes.Text = "有"
        Me.rdoFinishInformYes.UseVisualStyleBackColor = True
        '
        'grpPayWay
        '
        Me.grpPayWay.Controls.Add(Me.rdoCredit)
        Me.grpPayWay.Controls.Add(Me.rdoDeferredCharge)
        Me.grpPayWay.Controls.Add(Me.rdoMonthlyCollect)
        Me.grpPayWay.Controls.Add(Me.rdoCash)
        Me.grpPayWay.Controls.Add(Me.cboTransfer)
        Me.grpPayWay.Controls.Add(Me.rdoMonthlyCharge)
        Me.grpPayWay.Controls.Add(Me.clblPaysaki)
        Me.grpPayWay.Controls.Add(Me.clblEdgeCash)
        Me.grpPayWay.Controls.Add(Me.cboPaySite)
        Me.grpPayWay.Controls.Add(Me.clblEdgeMonthlyCharge)
        Me.grpPayWay.Controls.Add(Me.clblPaySite)
        Me.grpPayWay.Controls.Add(Me.clblEdgeMonthlyCollect)
        Me.grpPayWay.Controls.Add(Me.clblDate2)
        Me.grpPayWay.Controls.Add(Me.clblEdge)
        Me.grpPayWay.Controls.Add(Me.cboPayDate)
        Me.grpPayWay.Controls.Add(Me.clblPayDate)
        Me.grpPayWay.Controls.Add(Me.clblDate1)
        Me.grpPayWay.Controls.Add(Me.cboCloseDate)
        Me.grpPayWay.Controls.Add(Me.clblCloseDate)
        Me.grpPayWay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPayWay.Location = New System.Drawing.Point(604, 228)
        Me.grpPayWay.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.grpPayWay.Name = "grpPayWay"
        Me.grpPayWay.Padding = New System.Windows.Forms.Padding(0)
        Me.grpPayWay.Size = New System.Drawing.Size(579, 131)
        Me.grpPayWay.TabIndex = 2
        Me.grpPayWay.TabStop = False
        Me.grpPayWay.Text = "支払方法 (請求先を別顧客にした場合、以下の設定は使われません。請求先の支払方法が使用されます" &
    "）"
        '
        'rdoCredit
        '
        Me.rdoCredit.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoCredit.CheckedValue = CType(4, Short)
        Me.rdoCredit.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoCredit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoCredit.Location = New System.Drawing.Point(70, 100)
        Me.rdoCredit.Name = "rdoCredit"
        Me.rdoCredit.Size = New System.Drawing.Size(71, 20)
        Me.rdoCredit.TabIndex = 7
        Me.rdoCredit.Text = "クレジット"
        Me.rdoCredit.UseVisualStyleBackColor = False
        Me.rdoCredit.Visible = False
        '
        'rdoDeferredCharge
        '
        Me.rdoDeferredCharge.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoDeferredCharge.CheckedValue = CType(5, Short)
        Me.rdoDeferredCharge.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoDeferredCharge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoDeferredCharge.Location = New System.Drawing.Point(147, 100)
        Me.rdoDeferredCharge.Name = "rdoDeferredCharge"
        Me.rdoDeferredCharge.Size = New System.Drawing.Size(67, 20)
        Me.rdoDeferredCharge.TabIndex = 8
        Me.rdoDeferredCharge.Text = "後請求"
        Me.rdoDeferredCharge.UseVisualStyleBackColor = False
        Me.rdoDeferredCharge.Visible = False
        '
        'rdoMonthlyCollect
        '
        Me.rdoMonthlyCollect.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoMonthlyCollect.CheckedValue = CType(3, Short)
        Me.rdoMonthlyCollect.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoMonthlyCollect.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoMonthlyCollect.Location = New System.Drawing.Point(70, 76)
        Me.rdoMonthlyCollect.Name = "rdoMonthlyCollect"
        Me.rdoMonthlyCollect.Size = New System.Drawing.Size(80, 20)
        Me.rdoMonthlyCollect.TabIndex = 5
        Me.rdoMonthlyCollect.Text = "月極(集金)"
        Me.rdoMonthlyCollect.UseVisualStyleBackColor = False
        '
        'rdoCash
        '
        Me.rdoCash.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoCash.Checked = True
        Me.rdoCash.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoCash.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoCash.Location = New System.Drawing.Point(70, 26)
        Me.rdoCash.Name = "rdoCash"
        Me.rdoCash.Size = New System.Drawing.Size(80, 20)
        Me.rdoCash.TabIndex = 1
        Me.rdoCash.TabStop = True
        Me.rdoCash.Text = "現金"
        Me.rdoCash.UseVisualStyleBackColor = False
        '
        'cboTransfer
        '
        Me.cboTransfer.BackColor = System.Drawing.SystemColors.Window
        Me.cboTransfer.DropDownHeight = 200
        Me.cboTransfer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransfer.FieldName = "振込先"
        Me.cboTransfer.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboTransfer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTransfer.FormattingEnabled = True
        Me.cboTransfer.IntegralHeight = False
        Me.cboTransfer.ItemID = CType(30, Integer)
        Me.cboTransfer.Location = New System.Drawing.Point(310, 101)
        Me.cboTransfer.Margin = New System.Windows.Forms.Padding(2)
        Me.cboTransfer.MaxDropDownItems = 20
        Me.cboTransfer.Name = "cboTransfer"
        Me.cboTransfer.Size = New System.Drawing.Size(90, 20)
        Me.cboTransfer.TabIndex = 18
        Me.cboTransfer.UserDisplayItems = Nothing
        Me.cboTransfer.UserValueItems = Nothing
        '
        'rdoMonthlyCharge
        '
        Me.rdoMonthlyCharge.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoMonthlyCharge.CheckedValue = CType(2, Short)
        Me.rdoMonthlyCharge.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rdoMonthlyCharge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoMonthlyCharge.Location = New System.Drawing.Point(70, 51)
        Me.rdoMonthlyCharge.Name = "rdoMonthlyCharge"
        Me.rdoMonthlyCharge.Size = New System.Drawing.Size(80, 20)
        Me.rdoMonthlyCharge.TabIndex = 3
        Me.rdoMonthlyCharge.Text = "月極(請求)"
        Me.rdoMonthlyCharge.UseVisualStyleBackColor = False
        '
        'clblPaysaki
        '
        Me.clblPaysaki.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblPaysaki.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPaysaki.ForeColor = System.Drawing.Color.Blue
        Me.clblPaysaki.Location = New System.Drawing.Point(239, 101)
        Me.clblPaysaki.Margin = New System.Windows.Forms.Padding(2)
        Me.clblPaysaki.Name = "clblPaysaki"
        Me.clblPaysaki.Size = New System.Drawing.Size(65, 20)
        Me.clblPaysaki.TabIndex = 17
        Me.clblPaysaki.Text = "振込先"
        Me.clblPaysaki.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblEdgeCash
        '
        Me.clblEdgeCash.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblEdgeCash.BorderColor = System.Drawing.Color.RoyalBlue
        Me.clblEdgeCash.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.clblEdgeCash.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblEdgeCash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblEdgeCash.Location = New System.Drawing.Point(49, 21)
        Me.clblEdgeCash.Name = "clblEdgeCash"
        Me.clblEdgeCash.Size = New System.Drawing.Size(178, 26)
        Me.clblEdgeCash.TabIndex = 0
        Me.clblEdgeCash.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPaySite
        '
        Me.cboPaySite.BackColor = System.Drawing.SystemColors.Window
        Me.cboPaySite.DropDownHeight = 200
        Me.cboPaySite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPaySite.FieldName = "支払サイト"
        Me.cboPaySite.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboPaySite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPaySite.FormattingEnabled = True
        Me.cboPaySite.IntegralHeight = False
        Me.cboPaySite.ItemID = Nothing
        Me.cboPaySite.Location = New System.Drawing.Point(310, 77)
        Me.cboPaySite.Margin = New System.Windows.Forms.Padding(2)
        Me.cboPaySite.MaxDropDownItems = 20
        Me.cboPaySite.Name = "cboPaySite"
        Me.cboPaySite.Size = New System.Drawing.Size(90, 20)
        Me.cboPaySite.TabIndex = 16
        Me.cboPaySite.UserDisplayItems = "1(翌月),2(翌々月),3(翌々々月)"
        Me.cboPaySite.UserValueItems = "1,2,3"
        '
        'clblEdgeMonthlyCharge
        '
        Me.clblEdgeMonthlyCharge.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblEdgeMonthlyCharge.BorderColor = System.Drawing.Color.RoyalBlue
        Me.clblEdgeMonthlyCharge.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.clblEdgeMonthlyCharge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblEdgeMonthlyCharge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblEdgeMonthlyCharge.Location = New System.Drawing.Point(49, 46)
        Me.clblEdgeMonthlyCharge.Name = "clblEdgeMonthlyCharge"
        Me.clblEdgeMonthlyCharge.Size = New System.Drawing.Size(178, 26)
        Me.clblEdgeMonthlyCharge.TabIndex = 2
        Me.clblEdgeMonthlyCharge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'clblPaySite
        '
        Me.clblPaySite.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblPaySite.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPaySite.ForeColor = System.Drawing.Color.Blue
        Me.clblPaySite.Location = New System.Drawing.Point(239, 77)
        Me.clblPaySite.Margin = New System.Windows.Forms.Padding(2)
        Me.clblPaySite.Name = "clblPaySite"
        Me.clblPaySite.Size = New System.Drawing.Size(65, 20)
        Me.clblPaySite.TabIndex = 15
        Me.clblPaySite.Text = "支払サイト"
        Me.clblPaySite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblEdgeMonthlyCollect
        '
        Me.clblEdgeMonthlyCollect.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblEdgeMonthlyCollect.BorderColor = System.Drawing.Color.RoyalBlue
        Me.clblEdgeMonthlyCollect.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.clblEdgeMonthlyCollect.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblEdgeMonthlyCollect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblEdgeMonthlyCollect.Location = New System.Drawing.Point(49, 71)
        Me.clblEdgeMonthlyCollect.Name = "clblEdgeMonthlyCollect"
        Me.clblEdgeMonthlyCollect.Size = New System.Drawing.Size(178, 26)
        Me.clblEdgeMonthlyCollect.TabIndex = 4
        Me.clblEdgeMonthlyCollect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'clblDate2
        '
        Me.clblDate2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblDate2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblDate2.Location = New System.Drawing.Point(361, 47)
        Me.clblDate2.Margin = New System.Windows.Forms.Padding(2)
        Me.clblDate2.Name = "clblDate2"
        Me.clblDate2.Size = New System.Drawing.Size(26, 20)
        Me.clblDate2.TabIndex = 14
        Me.clblDate2.Text = "日"
        Me.clblDate2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'clblEdge
        '
        Me.clblEdge.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblEdge.BorderColor = System.Drawing.Color.RoyalBlue
        Me.clblEdge.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.clblEdge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblEdge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblEdge.Location = New System.Drawing.Point(49, 96)
        Me.clblEdge.Name = "clblEdge"
        Me.clblEdge.Size = New System.Drawing.Size(178, 26)
        Me.clblEdge.TabIndex = 6
        Me.clblEdge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPayDate
        '
        Me.cboPayDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboPayDate.DropDownHeight = 200
        Me.cboPayDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayDate.FieldName = "支払日"
        Me.cboPayDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboPayDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPayDate.FormattingEnabled = True
        Me.cboPayDate.IntegralHeight = False
        Me.cboPayDate.ItemID = Nothing
        Me.cboPayDate.Location = New System.Drawing.Point(310, 47)
        Me.cboPayDate.Margin = New System.Windows.Forms.Padding(2)
        Me.cboPayDate.MaxDropDownItems = 20
        Me.cboPayDate.Name = "cboPayDate"
        Me.cboPayDate.Size = New System.Drawing.Size(47, 20)
        Me.cboPayDate.TabIndex = 13
        Me.cboPayDate.UserDisplayItems = "1,5,10,15,20,25,末"
        Me.cboPayDate.UserValueItems = "1,5,10,15,20,25,30"
        '
        'clblPayDate
        '
        Me.clblPayDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblPayDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPayDate.ForeColor = System.Drawing.Color.Blue
        Me.clblPayDate.Location = New System.Drawing.Point(251, 47)
        Me.clblPayDate.Margin = New System.Windows.Forms.Padding(2)
        Me.clblPayDate.Name = "clblPayDate"
        Me.clblPayDate.Size = New System.Drawing.Size(53, 20)
        Me.clblPayDate.TabIndex = 12
        Me.clblPayDate.Text = "支払日"
        Me.clblPayDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblDate1
        '
        Me.clblDate1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblDate1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblDate1.Location = New System.Drawing.Point(361, 23)
        Me.clblDate1.Margin = New System.Windows.Forms.Padding(2)
        Me.clblDate1.Name = "clblDate1"
        Me.clblDate1.Size = New System.Drawing.Size(26, 20)
        Me.clblDate1.TabIndex = 11
        Me.clblDate1.Text = "日"
        Me.clblDate1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboCloseDate
        '
        Me.cboCloseDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboCloseDate.DropDownHeight = 200
        Me.cboCloseDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCloseDate.FieldName = "締め日"
        Me.cboCloseDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboCloseDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCloseDate.FormattingEnabled = True
        Me.cboCloseDate.IntegralHeight = False
        Me.cboCloseDate.ItemID = Nothing
        Me.cboCloseDate.Location = New System.Drawing.Point(310, 23)
        Me.cboCloseDate.Margin = New System.Windows.Forms.Padding(2)
        Me.cboCloseDate.MaxDropDownItems = 20
        Me.cboCloseDate.Name = "cboCloseDate"
        Me.cboCloseDate.Size = New System.Drawing.Size(47, 20)
        Me.cboCloseDate.TabIndex = 10
        Me.cboCloseDate.UserDisplayItems = "5,10,15,20,25,末"
        Me.cboCloseDate.UserValueItems = "5,10,15,20,25,30"
        '
        'clblCloseDate
        '
        Me.clblCloseDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblCloseDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCloseDate.ForeColor = System.Drawing.Color.Blue
        Me.clblCloseDate.Location = New System.Drawing.Point(251, 23)
        Me.clblCloseDate.Margin = New System.Windows.Forms.Padding(2)
        Me.clblCloseDate.Name = "clblCloseDate"
        Me.clblCloseDate.Size = New System.Drawing.Size(53, 20)
        Me.clblCloseDate.TabIndex = 9
        Me.clblCloseDate.Text = "締め日"
        Me.clblCloseDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboPattern
        '
        Me.cboPattern.DropDownHeight = 600
        Me.cboPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPattern.DropDownWidth = 300
        Me.cboPattern.FieldName = Nothing
        Me.cboPattern.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboPattern.FormattingEnabled = True
        Me.cboPattern.IntegralHeight = False
        Me.cboPattern.ItemID = Nothing
        Me.cboPattern.Location = New System.Drawing.Point(156, 15)
        Me.cboPattern.MaxDropDownItems = 20
        Me.cboPattern.Name = "cboPattern"
        Me.cboPattern.Size = New System.Drawing.Size(284, 20)
        Me.cboPattern.TabIndex = 21
        '
        'ExLabel1
        '
        Me.ExLabel1.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.ExLabel1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExLabel1.ForeColor = System.Drawing.Color.Blue
        Me.ExLabel1.Location = New System.Drawing.Point(52, 17)
        Me.ExLabel1.Margin = New System.Windows.Forms.Padding(2)
        Me.ExLabel1.Name = "ExLabel1"
        Me.ExLabel1.Size = New System.Drawing.Size(96, 20)
        Me.ExLabel1.TabIndex = 20
        Me.ExLabel1.Text = "既定の配送種別"
        Me.ExLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboKaishaCD
        '
        Me.cboKaishaCD.BackColor = System.Drawing.SystemColors.Window
        Me.cboKaishaCD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboKaishaCD.DropDownHeight = 600
        Me.cboKaishaCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKaishaCD.FieldName = "顧客グループコード"
        Me.cboKaishaCD.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboKaishaCD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKaishaCD.FormattingEnabled = True
        Me.cboKaishaCD.HasBlank = True
        Me.cboKaishaCD.IntegralHeight = False
        Me.cboKaishaCD.ItemID = Nothing
        Me.cboKaishaCD.Location = New System.Drawing.Point(140, 52)
        Me.cboKaishaCD.Margin = New System.Windows.Forms.Padding(0)
        Me.cboKaishaCD.MaxDropDownItems = 20
        Me.cboKaishaCD.Name = "cboKaishaCD"
        Me.cboKaishaCD.SchMasterData = Belmeren.Tools.Controls2.Common.SearchMaster.CustomerGroup
        Me.cboKaishaCD.Size = New System.Drawing.Size(100, 20)
        Me.cboKaishaCD.TabIndex = 6
        Me.cboKaishaCD.UserDisplayItems = Nothing
        Me.cboKaishaCD.UserValueItems = Nothing
        '
        'clblKaishaCD
        '
        Me.clblKaishaCD.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblKaishaCD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblKaishaCD.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblKaishaCD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblKaishaCD.Location = New System.Drawing.Point(40, 52)
        Me.clblKaishaCD.Margin = New System.Windows.Forms.Padding(0)
        Me.clblKaishaCD.Name = "clblKaishaCD"
        Me.clblKaishaCD.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblKaishaCD.Size = New System.Drawing.Size(96, 20)
        Me.clblKaishaCD.TabIndex = 5
        Me.clblKaishaCD.Text = "顧客ｸﾞﾙｰﾌﾟｺｰﾄﾞ"
        Me.clblKaishaCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblCustomerCD
        '
        Me.clblCustomerCD.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCustomerCD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCustomerCD.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblCustomerCD.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCustomerCD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.clblCustomerCD.Location = New System.Drawing.Point(40, 4)
        Me.clblCustomerCD.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCustomerCD.Name = "clblCustomerCD"
        Me.clblCustomerCD.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblCustomerCD.Size = New System.Drawing.Size(96, 20)
        Me.clblCustomerCD.TabIndex = 0
        Me.clblCustomerCD.Text = "顧客コード"
        Me.clblCustomerCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtCustomerCode.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCustomerCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCustomerCode.DropDown.AllowDrop = False
        Me.txtCustomerCode.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtCustomerCode.EllipsisString = "..."
        Me.txtCustomerCode.FieldName = "顧客コード"
        Me.txtCustomerCode.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtCustomerCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCustomerCode.Format = "9A"
        Me.txtCustomerCode.HighlightText = True
        Me.txtCustomerCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCustomerCode.Location = New System.Drawing.Point(140, 4)
        Me.txtCustomerCode.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCustomerCode.MaxLength = 10
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Size = New System.Drawing.Size(100, 20)
        Me.txtCustomerCode.TabIndex = 1
        '
        'chkCustomerType5
        '
        Me.chkCustomerType5.AutoEllipsis = True
        Me.chkCustomerType5.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkCustomerType5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chkCustomerType5.Checked = True
        Me.chkCustomerType5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustomerType5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCustomerType5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCustomerType5.Location = New System.Drawing.Point(317, 0)
        Me.chkCustomerType5.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCustomerType5.Name = "chkCustomerType5"
        Me.chkCustomerType5.Size = New System.Drawing.Size(74, 20)
        Me.chkCustomerType5.TabIndex = 4
        Me.chkCustomerType5.Text = "請求先"
        Me.chkCustomerType5.UseVisualStyleBackColor = False
        '
        'chkCustomerType4
        '
        Me.chkCustomerType4.AutoEllipsis = True
        Me.chkCustomerType4.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkCustomerType4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chkCustomerType4.Checked = True
        Me.chkCustomerType4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustomerType4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCustomerType4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCustomerType4.Location = New System.Drawing.Point(240, 0)
        Me.chkCustomerType4.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCustomerType4.Name = "chkCustomerType4"
        Me.chkCustomerType4.Size = New System.Drawing.Size(74, 20)
        Me.chkCustomerType4.TabIndex = 3
        Me.chkCustomerType4.Text = "立寄先"
        Me.chkCustomerType4.UseVisualStyleBackColor = False
        '
        'chkCustomerType3
        '
        Me.chkCustomerType3.AutoEllipsis = True
        Me.chkCustomerType3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkCustomerType3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chkCustomerType3.Checked = True
        Me.chkCustomerType3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustomerType3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCustomerType3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCustomerType3.Location = New System.Drawing.Point(162, 0)
        Me.chkCustomerType3.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCustomerType3.Name = "chkCustomerType3"
        Me.chkCustomerType3.Size = New System.Drawing.Size(74, 20)
        Me.chkCustomerType3.TabIndex = 2
        Me.chkCustomerType3.Text = "荷届先"
        Me.chkCustomerType3.UseVisualStyleBackColor = False
        '
        'chkCustomerType2
        '
        Me.chkCustomerType2.AutoEllipsis = True
        Me.chkCustomerType2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkCustomerType2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chkCustomerType2.Checked = True
        Me.chkCustomerType2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustomerType2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCustomerType2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCustomerType2.Location = New System.Drawing.Point(84, 0)
        Me.chkCustomerType2.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCustomerType2.Name = "chkCustomerType2"
        Me.chkCustomerType2.Size = New System.Drawing.Size(74, 20)
        Me.chkCustomerType2.TabIndex = 1
        Me.chkCustomerType2.Text = "荷受先"
        Me.chkCustomerType2.UseVisualStyleBackColor = False
        '
        'chkCustomerType1
        '
        Me.chkCustomerType1.AutoEllipsis = True
        Me.chkCustomerType1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkCustomerType1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chkCustomerType1.Checked = True
        Me.chkCustomerType1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustomerType1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCustomerType1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCustomerType1.Location = New System.Drawing.Point(6, 0)
        Me.chkCustomerType1.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCustomerType1.Name = "chkCustomerType1"
        Me.chkCustomerType1.Size = New System.Drawing.Size(74, 20)
        Me.chkCustomerType1.TabIndex = 0
        Me.chkCustomerType1.Text = "ご依頼主"
        Me.chkCustomerType1.UseVisualStyleBackColor = False
        '
        'clblCustomerKbn
        '
        Me.clblCustomerKbn.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCustomerKbn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCustomerKbn.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCustomerKbn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblCustomerKbn.Location = New System.Drawing.Point(40, 28)
        Me.clblCustomerKbn.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCustomerKbn.Name = "clblCustomerKbn"
        Me.clblCustomerKbn.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblCustomerKbn.Size = New System.Drawing.Size(96, 20)
        Me.clblCustomerKbn.TabIndex = 3
        Me.clblCustomerKbn.Text = "顧客区分"
        Me.clblCustomerKbn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblCustomerNameKana
        '
        Me.clblCustomerNameKana.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCustomerNameKana.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCustomerNameKana.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblCustomerNameKana.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCustomerNameKana.ForeColor = System.Drawing.Color.Crimson
        Me.clblCustomerNameKana.Location = New System.Drawing.Point(40, 100)
        Me.clblCustomerNameKana.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCustomerNameKana.Name = "clblCustomerNameKana"
        Me.clblCustomerNameKana.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblCustomerNameKana.Size = New System.Drawing.Size(96, 20)
        Me.clblCustomerNameKana.TabIndex = 9
        Me.clblCustomerNameKana.Text = "*顧客名カナ"
        Me.clblCustomerNameKana.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel08
        '
        Me.txtTel08.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel08.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel08.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel08.DropDown.AllowDrop = False
        Me.txtTel08.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel08.EllipsisString = "..."
        Me.txtTel08.FieldName = "TEL8"
        Me.txtTel08.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel08.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel08.Format = "9"
        Me.txtTel08.HighlightText = True
        Me.txtTel08.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel08.Location = New System.Drawing.Point(295, 48)
        Me.txtTel08.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel08.MaxLength = 11
        Me.txtTel08.Name = "txtTel08"
        Me.txtTel08.Size = New System.Drawing.Size(75, 20)
        Me.txtTel08.TabIndex = 16
        '
        'txtMemo
        '
        Me.tblBase.SetColumnSpan(Me.txtMemo, 2)
        Me.txtMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMemo.DropDown.AllowDrop = False
        Me.txtMemo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMemo.EllipsisString = "..."
        Me.txtMemo.FieldName = "メモ"
        Me.txtMemo.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtMemo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMemo.Format = "ＺH"
        Me.txtMemo.HighlightText = True
        Me.txtMemo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtMemo, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtMemo, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtMemo.Location = New System.Drawing.Point(140, 472)
        Me.txtMemo.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMemo.MaxLength = 200
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(405, 94)
        Me.txtMemo.TabIndex = 33
        '
        'clblBikou
        '
        Me.clblBikou.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblBikou.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblBikou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblBikou.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblBikou.Location = New System.Drawing.Point(40, 448)
        Me.clblBikou.Margin = New System.Windows.Forms.Padding(0)
        Me.clblBikou.Name = "clblBikou"
        Me.clblBikou.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblBikou.Size = New System.Drawing.Size(96, 20)
        Me.clblBikou.TabIndex = 30
        Me.clblBikou.Text = "備考"
        Me.clblBikou.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblMemo
        '
        Me.clblMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblMemo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblMemo.Location = New System.Drawing.Point(40, 472)
        Me.clblMemo.Margin = New System.Windows.Forms.Padding(0)
        Me.clblMemo.Name = "clblMemo"
        Me.clblMemo.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblMemo.Size = New System.Drawing.Size(96, 94)
        Me.clblMemo.TabIndex = 32
        Me.clblMemo.Text = "メモ"
        Me.clblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBikou
        '
        Me.tblBase.SetColumnSpan(Me.txtBikou, 2)
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBikou.DropDown.AllowDrop = False
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.EllipsisString = "..."
        Me.txtBikou.FieldName = "備考"
        Me.txtBikou.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtBikou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBikou.Format = "ＺH"
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtBikou, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtBikou, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtBikou.Location = New System.Drawing.Point(140, 448)
        Me.txtBikou.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBikou.MaxLength = 60
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(405, 20)
        Me.txtBikou.TabIndex = 31
        '
        'clblEigyouTantou
        '
        Me.clblEigyouTantou.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblEigyouTantou.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblEigyouTantou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblEigyouTantou.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblEigyouTantou.Location = New System.Drawing.Point(40, 424)
        Me.clblEigyouTantou.Margin = New System.Windows.Forms.Padding(0)
        Me.clblEigyouTantou.Name = "clblEigyouTantou"
        Me.clblEigyouTantou.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblEigyouTantou.Size = New System.Drawing.Size(96, 20)
        Me.clblEigyouTantou.TabIndex = 27
        Me.clblEigyouTantou.Text = "営業担当"
        Me.clblEigyouTantou.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEigyouTantou
        '
        Me.txtEigyouTantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEigyouTantou.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEigyouTantou.DropDown.AllowDrop = False
        Me.txtEigyouTantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEigyouTantou.EllipsisString = "..."
        Me.txtEigyouTantou.FieldName = "営業担当"
        Me.txtEigyouTantou.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtEigyouTantou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEigyouTantou.Format = "ＺH"
        Me.txtEigyouTantou.HighlightText = True
        Me.txtEigyouTantou.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtEigyouTantou, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtEigyouTantou, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtEigyouTantou.Location = New System.Drawing.Point(140, 424)
        Me.txtEigyouTantou.Margin = New System.Windows.Forms.Padding(0)
        Me.txtEigyouTantou.MaxLength = 20
        Me.txtEigyouTantou.Name = "txtEigyouTantou"
        Me.txtEigyouTantou.Size = New System.Drawing.Size(100, 20)
        Me.txtEigyouTantou.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.txtEigyouTantou, "主な連絡先となる担当者を設定します。")
        '
        'clblFax
        '
        Me.clblFax.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblFax.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblFax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblFax.Location = New System.Drawing.Point(235, 73)
        Me.clblFax.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblFax.Name = "clblFax"
        Me.clblFax.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblFax.Size = New System.Drawing.Size(60, 18)
        Me.clblFax.TabIndex = 21
        Me.clblFax.Text = "FAX"
        Me.clblFax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFax
        '
        Me.txtFax.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFax.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFax.DropDown.AllowDrop = False
        Me.txtFax.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFax.EllipsisString = "..."
        Me.txtFax.FieldName = "FAX"
        Me.txtFax.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtFax.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFax.Format = "9"
        Me.txtFax.HighlightText = True
        Me.txtFax.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFax.Location = New System.Drawing.Point(295, 72)
        Me.txtFax.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFax.MaxLength = 11
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(75, 20)
        Me.txtFax.TabIndex = 22
        '
        'clblTel10
        '
        Me.clblTel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel10.Location = New System.Drawing.Point(100, 72)
        Me.clblTel10.Margin = New System.Windows.Forms.Padding(0)
        Me.clblTel10.Name = "clblTel10"
        Me.clblTel10.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel10.Size = New System.Drawing.Size(60, 20)
        Me.clblTel10.TabIndex = 19
        Me.clblTel10.Text = "TEL10"
        Me.clblTel10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel10
        '
        Me.txtTel10.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel10.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel10.DropDown.AllowDrop = False
        Me.txtTel10.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel10.EllipsisString = "..."
        Me.txtTel10.FieldName = "TEL10"
        Me.txtTel10.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel10.Format = "9"
        Me.txtTel10.HighlightText = True
        Me.txtTel10.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel10.Location = New System.Drawing.Point(160, 72)
        Me.txtTel10.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel10.MaxLength = 11
        Me.txtTel10.Name = "txtTel10"
        Me.txtTel10.Size = New System.Drawing.Size(75, 20)
        Me.txtTel10.TabIndex = 20
        '
        'clblTel9
        '
        Me.clblTel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTel9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel9.Location = New System.Drawing.Point(370, 49)
        Me.clblTel9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblTel9.Name = "clblTel9"
        Me.clblTel9.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel9.Size = New System.Drawing.Size(60, 18)
        Me.clblTel9.TabIndex = 17
        Me.clblTel9.Text = "TEL9"
        Me.clblTel9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel09
        '
        Me.txtTel09.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel09.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel09.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel09.DropDown.AllowDrop = False
        Me.txtTel09.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel09.EllipsisString = "..."
        Me.txtTel09.FieldName = "TEL9"
        Me.txtTel09.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel09.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel09.Format = "9"
        Me.txtTel09.HighlightText = True
        Me.txtTel09.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel09.Location = New System.Drawing.Point(430, 48)
        Me.txtTel09.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel09.MaxLength = 11
        Me.txtTel09.Name = "txtTel09"
        Me.txtTel09.Size = New System.Drawing.Size(75, 20)
        Me.txtTel09.TabIndex = 18
        '
        'clblTel8
        '
        Me.clblTel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTel8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel8.Location = New System.Drawing.Point(235, 49)
        Me.clblTel8.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblTel8.Name = "clblTel8"
        Me.clblTel8.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel8.Size = New System.Drawing.Size(60, 18)
        Me.clblTel8.TabIndex = 15
        Me.clblTel8.Text = "TEL8"
        Me.clblTel8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblTel2
        '
        Me.clblTel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTel2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel2.Location = New System.Drawing.Point(235, 1)
        Me.clblTel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblTel2.Name = "clblTel2"
        Me.clblTel2.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel2.Size = New System.Drawing.Size(60, 18)
        Me.clblTel2.TabIndex = 3
        Me.clblTel2.Text = "TEL2"
        Me.clblTel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblTel7
        '
        Me.clblTel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel7.Location = New System.Drawing.Point(100, 48)
        Me.clblTel7.Margin = New System.Windows.Forms.Padding(0)
        Me.clblTel7.Name = "clblTel7"
        Me.clblTel7.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel7.Size = New System.Drawing.Size(60, 20)
        Me.clblTel7.TabIndex = 13
        Me.clblTel7.Text = "TEL7"
        Me.clblTel7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel07
        '
        Me.txtTel07.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel07.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel07.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel07.DropDown.AllowDrop = False
        Me.txtTel07.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel07.EllipsisString = "..."
        Me.txtTel07.FieldName = "TEL7"
        Me.txtTel07.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel07.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel07.Format = "9"
        Me.txtTel07.HighlightText = True
        Me.txtTel07.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel07.Location = New System.Drawing.Point(160, 48)
        Me.txtTel07.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel07.MaxLength = 11
        Me.txtTel07.Name = "txtTel07"
        Me.txtTel07.Size = New System.Drawing.Size(75, 20)
        Me.txtTel07.TabIndex = 14
        '
        'clblTel6
        '
        Me.clblTel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTel6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel6.Location = New System.Drawing.Point(370, 25)
        Me.clblTel6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblTel6.Name = "clblTel6"
        Me.clblTel6.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel6.Size = New System.Drawing.Size(60, 18)
        Me.clblTel6.TabIndex = 11
        Me.clblTel6.Text = "TEL6"
        Me.clblTel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel06
        '
        Me.txtTel06.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel06.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel06.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel06.DropDown.AllowDrop = False
        Me.txtTel06.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel06.EllipsisString = "..."
        Me.txtTel06.FieldName = "TEL6"
        Me.txtTel06.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel06.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel06.Format = "9"
        Me.txtTel06.HighlightText = True
        Me.txtTel06.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel06.Location = New System.Drawing.Point(430, 24)
        Me.txtTel06.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel06.MaxLength = 11
        Me.txtTel06.Name = "txtTel06"
        Me.txtTel06.Size = New System.Drawing.Size(75, 20)
        Me.txtTel06.TabIndex = 12
        '
        'clblTel5
        '
        Me.clblTel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTel5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel5.Location = New System.Drawing.Point(235, 25)
        Me.clblTel5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblTel5.Name = "clblTel5"
        Me.clblTel5.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel5.Size = New System.Drawing.Size(60, 18)
        Me.clblTel5.TabIndex = 9
        Me.clblTel5.Text = "TEL5"
        Me.clblTel5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel05
        '
        Me.txtTel05.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel05.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel05.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel05.DropDown.AllowDrop = False
        Me.txtTel05.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel05.EllipsisString = "..."
        Me.txtTel05.FieldName = "TEL5"
        Me.txtTel05.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel05.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel05.Format = "9"
        Me.txtTel05.HighlightText = True
        Me.txtTel05.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel05.Location = New System.Drawing.Point(295, 24)
        Me.txtTel05.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel05.MaxLength = 11
        Me.txtTel05.Name = "txtTel05"
        Me.txtTel05.Size = New System.Drawing.Size(75, 20)
        Me.txtTel05.TabIndex = 10
        '
        'clblTel4
        '
        Me.clblTel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel4.Location = New System.Drawing.Point(100, 24)
        Me.clblTel4.Margin = New System.Windows.Forms.Padding(0)
        Me.clblTel4.Name = "clblTel4"
        Me.clblTel4.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel4.Size = New System.Drawing.Size(60, 20)
        Me.clblTel4.TabIndex = 7
        Me.clblTel4.Text = "TEL4"
        Me.clblTel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel04
        '
        Me.txtTel04.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel04.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel04.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel04.DropDown.AllowDrop = False
        Me.txtTel04.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel04.EllipsisString = "..."
        Me.txtTel04.FieldName = "TEL4"
        Me.txtTel04.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel04.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel04.Format = "9"
        Me.txtTel04.HighlightText = True
        Me.txtTel04.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel04.Location = New System.Drawing.Point(160, 24)
        Me.txtTel04.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel04.MaxLength = 11
        Me.txtTel04.Name = "txtTel04"
        Me.txtTel04.Size = New System.Drawing.Size(75, 20)
        Me.txtTel04.TabIndex = 8
        '
        'txtTel02
        '
        Me.txtTel02.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel02.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel02.DropDown.AllowDrop = False
        Me.txtTel02.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel02.EllipsisString = "..."
        Me.txtTel02.FieldName = "TEL2"
        Me.txtTel02.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel02.Format = "9"
        Me.txtTel02.HighlightText = True
        Me.txtTel02.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel02.Location = New System.Drawing.Point(295, 0)
        Me.txtTel02.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel02.MaxLength = 11
        Me.txtTel02.Name = "txtTel02"
        Me.txtTel02.Size = New System.Drawing.Size(75, 20)
        Me.txtTel02.TabIndex = 4
        '
        'clblTel3
        '
        Me.clblTel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTel3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel3.Location = New System.Drawing.Point(370, 1)
        Me.clblTel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblTel3.Name = "clblTel3"
        Me.clblTel3.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel3.Size = New System.Drawing.Size(60, 18)
        Me.clblTel3.TabIndex = 5
        Me.clblTel3.Text = "TEL3"
        Me.clblTel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel03
        '
        Me.txtTel03.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel03.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel03.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel03.DropDown.AllowDrop = False
        Me.txtTel03.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel03.EllipsisString = "..."
        Me.txtTel03.FieldName = "TEL3"
        Me.txtTel03.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel03.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel03.Format = "9"
        Me.txtTel03.HighlightText = True
        Me.txtTel03.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel03.Location = New System.Drawing.Point(430, 0)
        Me.txtTel03.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel03.MaxLength = 11
        Me.txtTel03.Name = "txtTel03"
        Me.txtTel03.Size = New System.Drawing.Size(75, 20)
        Me.txtTel03.TabIndex = 6
        '
        'clblTel1
        '
        Me.clblTel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel1.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblTel1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel1.ForeColor = System.Drawing.Color.Crimson
        Me.clblTel1.Location = New System.Drawing.Point(100, 0)
        Me.clblTel1.Margin = New System.Windows.Forms.Padding(0)
        Me.clblTel1.Name = "clblTel1"
        Me.clblTel1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTel1.Size = New System.Drawing.Size(60, 20)
        Me.clblTel1.TabIndex = 1
        Me.clblTel1.Text = "*TEL1"
        Me.clblTel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTel01
        '
        Me.txtTel01.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel01.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTel01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel01.DropDown.AllowDrop = False
        Me.txtTel01.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel01.EllipsisString = "..."
        Me.txtTel01.FieldName = "TEL1"
        Me.txtTel01.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTel01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel01.Format = "9"
        Me.txtTel01.HighlightText = True
        Me.txtTel01.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel01.Location = New System.Drawing.Point(160, 0)
        Me.txtTel01.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel01.MaxLength = 11
        Me.txtTel01.Name = "txtTel01"
        Me.txtTel01.Size = New System.Drawing.Size(75, 20)
        Me.txtTel01.TabIndex = 2
        '
        'clblJusho3
        '
        Me.clblJusho3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblJusho3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblJusho3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblJusho3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblJusho3.Location = New System.Drawing.Point(40, 172)
        Me.clblJusho3.Margin = New System.Windows.Forms.Padding(0)
        Me.clblJusho3.Name = "clblJusho3"
        Me.clblJusho3.Size = New System.Drawing.Size(96, 20)
        Me.clblJusho3.TabIndex = 14
        Me.clblJusho3.Text = "住所3"
        Me.clblJusho3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtJusho3
        '
        Me.tblBase.SetColumnSpan(Me.txtJusho3, 2)
        Me.txtJusho3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJusho3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtJusho3.DropDown.AllowDrop = False
        Me.txtJusho3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJusho3.EllipsisString = "..."
        Me.txtJusho3.FieldName = "住所3"
        Me.txtJusho3.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtJusho3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtJusho3.Format = "ＺAa#"
        Me.txtJusho3.HighlightText = True
        Me.txtJusho3.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtJusho3, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtJusho3, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtJusho3.Location = New System.Drawing.Point(140, 172)
        Me.txtJusho3.Margin = New System.Windows.Forms.Padding(0)
        Me.txtJusho3.MaxLength = 60
        Me.txtJusho3.Name = "txtJusho3"
        Me.txtJusho3.Size = New System.Drawing.Size(405, 20)
        Me.txtJusho3.TabIndex = 15
        '
        'clblJusho2
        '
        Me.clblJusho2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblJusho2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblJusho2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblJusho2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblJusho2.Location = New System.Drawing.Point(40, 148)
        Me.clblJusho2.Margin = New System.Windows.Forms.Padding(0)
        Me.clblJusho2.Name = "clblJusho2"
        Me.clblJusho2.Size = New System.Drawing.Size(96, 20)
        Me.clblJusho2.TabIndex = 13
        Me.clblJusho2.Text = "住所2"
        Me.clblJusho2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtJusho2
        '
        Me.txtJusho2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJusho2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtJusho2.DropDown.AllowDrop = False
        Me.txtJusho2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJusho2.EllipsisString = "..."
        Me.txtJusho2.FieldName = "住所2"
        Me.txtJusho2.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtJusho2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtJusho2.Format = "ＺAa9@"
        Me.txtJusho2.HighlightText = True
        Me.txtJusho2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtJusho2, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtJusho2, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtJusho2.Location = New System.Drawing.Point(0, 0)
        Me.txtJusho2.Margin = New System.Windows.Forms.Padding(0)
        Me.txtJusho2.MaxLength = 60
        Me.txtJusho2.Name = "txtJusho2"
        Me.txtJusho2.Size = New System.Drawing.Size(385, 20)
        Me.txtJusho2.TabIndex = 0
        '
        'cboPrefecture
        '
        Me.cboPrefecture.BackColor = System.Drawing.SystemColors.Window
        Me.cboPrefecture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboPrefecture.DropDownHeight = 320
        Me.cboPrefecture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrefecture.FieldName = "都道府県"
        Me.cboPrefecture.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboPrefecture.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPrefecture.FormattingEnabled = True
        Me.cboPrefecture.IntegralHeight = False
        Me.cboPrefecture.ItemHeight = 12
        Me.cboPrefecture.ItemID = CType(24, Integer)
        Me.cboPrefecture.Location = New System.Drawing.Point(140, 124)
        Me.cboPrefecture.Margin = New System.Windows.Forms.Padding(0)
        Me.cboPrefecture.MaxDropDownItems = 36
        Me.cboPrefecture.Name = "cboPrefecture"
        Me.cboPrefecture.Size = New System.Drawing.Size(100, 20)
        Me.cboPrefecture.StartIndex = 13
        Me.cboPrefecture.TabIndex = 12
        Me.cboPrefecture.UserDisplayItems = Nothing
        Me.cboPrefecture.UserValueItems = Nothing
        '
        'clblJusho1
        '
        Me.clblJusho1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblJusho1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblJusho1.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblJusho1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblJusho1.ForeColor = System.Drawing.Color.Crimson
        Me.clblJusho1.Location = New System.Drawing.Point(42, 126)
        Me.clblJusho1.Margin = New System.Windows.Forms.Padding(2)
        Me.clblJusho1.Name = "clblJusho1"
        Me.clblJusho1.Size = New System.Drawing.Size(92, 16)
        Me.clblJusho1.TabIndex = 11
        Me.clblJusho1.Text = "*都道府県"
        Me.clblJusho1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblZipCode
        '
        Me.clblZipCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblZipCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblZipCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblZipCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblZipCode.Location = New System.Drawing.Point(0, 0)
        Me.clblZipCode.Margin = New System.Windows.Forms.Padding(0)
        Me.clblZipCode.Name = "clblZipCode"
        Me.clblZipCode.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblZipCode.Size = New System.Drawing.Size(80, 20)
        Me.clblZipCode.TabIndex = 0
        Me.clblZipCode.Text = "郵便番号"
        Me.clblZipCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtZipCode
        '
        Me.txtZipCode.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtZipCode.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZipCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtZipCode.DropDown.AllowDrop = False
        Me.txtZipCode.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtZipCode.EllipsisString = "..."
        Me.txtZipCode.FieldName = "郵便番号"
        Me.txtZipCode.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtZipCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZipCode.Format = "9"
        Me.txtZipCode.HighlightText = True
        Me.txtZipCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZipCode.Location = New System.Drawing.Point(80, 0)
        Me.txtZipCode.Margin = New System.Windows.Forms.Padding(0)
        Me.txtZipCode.MaxLength = 7
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.Size = New System.Drawing.Size(80, 20)
        Me.txtZipCode.TabIndex = 1
        '
        'clblTantou
        '
        Me.clblTantou.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTantou.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTantou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTantou.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTantou.Location = New System.Drawing.Point(40, 244)
        Me.clblTantou.Margin = New System.Windows.Forms.Padding(0)
        Me.clblTantou.Name = "clblTantou"
        Me.clblTantou.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTantou.Size = New System.Drawing.Size(96, 20)
        Me.clblTantou.TabIndex = 22
        Me.clblTantou.Text = "担当者"
        Me.clblTantou.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTantou
        '
        Me.txtTantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantou.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTantou.DropDown.AllowDrop = False
        Me.txtTantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTantou.EllipsisString = "..."
        Me.txtTantou.FieldName = "担当者"
        Me.txtTantou.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtTantou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTantou.Format = "ＺAa#"
        Me.txtTantou.HighlightText = True
        Me.txtTantou.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtTantou, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtTantou, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtTantou.Location = New System.Drawing.Point(140, 244)
        Me.txtTantou.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTantou.MaxLength = 20
        Me.txtTantou.Name = "txtTantou"
        Me.txtTantou.Size = New System.Drawing.Size(100, 20)
        Me.txtTantou.TabIndex = 23
        '
        'clblPost
        '
        Me.clblPost.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblPost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblPost.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblPost.Location = New System.Drawing.Point(40, 220)
        Me.clblPost.Margin = New System.Windows.Forms.Padding(0)
        Me.clblPost.Name = "clblPost"
        Me.clblPost.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblPost.Size = New System.Drawing.Size(96, 20)
        Me.clblPost.TabIndex = 20
        Me.clblPost.Text = "部署"
        Me.clblPost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPost
        '
        Me.tblBase.SetColumnSpan(Me.txtPost, 2)
        Me.txtPost.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPost.DropDown.AllowDrop = False
        Me.txtPost.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtPost.EllipsisString = "..."
        Me.txtPost.FieldName = "部署"
        Me.txtPost.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtPost.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPost.Format = "ＺAa#"
        Me.txtPost.HighlightText = True
        Me.txtPost.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtPost, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtPost, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtPost.Location = New System.Drawing.Point(140, 220)
        Me.txtPost.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPost.MaxLength = 60
        Me.txtPost.Name = "txtPost"
        Me.txtPost.Size = New System.Drawing.Size(405, 20)
        Me.txtPost.TabIndex = 21
        '
        'clblBranch
        '
        Me.clblBranch.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblBranch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblBranch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblBranch.Location = New System.Drawing.Point(40, 196)
        Me.clblBranch.Margin = New System.Windows.Forms.Padding(0)
        Me.clblBranch.Name = "clblBranch"
        Me.clblBranch.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblBranch.Size = New System.Drawing.Size(96, 20)
        Me.clblBranch.TabIndex = 16
        Me.clblBranch.Text = "支店名"
        Me.clblBranch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBranch
        '
        Me.tblBase.SetColumnSpan(Me.txtBranch, 2)
        Me.txtBranch.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBranch.DropDown.AllowDrop = False
        Me.txtBranch.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBranch.EllipsisString = "..."
        Me.txtBranch.FieldName = "支店名"
        Me.txtBranch.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtBranch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBranch.Format = "ＺAa#"
        Me.txtBranch.HighlightText = True
        Me.txtBranch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtBranch, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtBranch, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtBranch.Location = New System.Drawing.Point(140, 196)
        Me.txtBranch.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBranch.MaxLength = 60
        Me.txtBranch.Name = "txtBranch"
        Me.txtBranch.Size = New System.Drawing.Size(405, 20)
        Me.txtBranch.TabIndex = 17
        '
        'txtCustomerKana
        '
        Me.tblBase.SetColumnSpan(Me.txtCustomerKana, 2)
        Me.txtCustomerKana.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCustomerKana.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCustomerKana.DropDown.AllowDrop = False
        Me.txtCustomerKana.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtCustomerKana.EllipsisString = "..."
        Me.txtCustomerKana.FieldName = "顧客名カナ"
        Me.txtCustomerKana.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtCustomerKana.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCustomerKana.Format = "ＫAa9"
        Me.txtCustomerKana.HighlightText = True
        Me.txtCustomerKana.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.gcImeFurigana.SetInputScope(Me.txtCustomerKana, GrapeCity.Win.Editors.InputScopeNameValue.KatakanaFullWidth)
        Me.gcImeFurigana.SetKanaMode(Me.txtCustomerKana, GrapeCity.Win.Editors.KanaMode.Katakana)
        Me.txtCustomerKana.Location = New System.Drawing.Point(140, 100)
        Me.txtCustomerKana.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCustomerKana.MaxLength = 60
        Me.txtCustomerKana.Name = "txtCustomerKana"
        Me.txtCustomerKana.Size = New System.Drawing.Size(405, 20)
        Me.txtCustomerKana.TabIndex = 10
        '
        'clblCustomerName
        '
        Me.clblCustomerName.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCustomerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCustomerName.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblCustomerName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCustomerName.ForeColor = System.Drawing.Color.Crimson
        Me.clblCustomerName.Location = New System.Drawing.Point(40, 76)
        Me.clblCustomerName.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCustomerName.Name = "clblCustomerName"
        Me.clblCustomerName.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblCustomerName.Size = New System.Drawing.Size(96, 20)
        Me.clblCustomerName.TabIndex = 7
        Me.clblCustomerName.Text = "*顧客名"
        Me.clblCustomerName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustomerName
        '
        Me.tblBase.SetColumnSpan(Me.txtCustomerName, 2)
        Me.txtCustomerName.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCustomerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCustomerName.DropDown.AllowDrop = False
        Me.txtCustomerName.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtCustomerName.EllipsisString = "..."
        Me.txtCustomerName.FieldName = "顧客名"
        Me.txtCustomerName.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtCustomerName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCustomerName.Format = "ＺAa9@"
        Me.txtCustomerName.HighlightText = True
        Me.txtCustomerName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.gcImeFurigana.SetInputScope(Me.txtCustomerName, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana)
        Me.gcImeFurigana.SetKanaMode(Me.txtCustomerName, GrapeCity.Win.Editors.KanaMode.Hiragana)
        Me.txtCustomerName.Location = New System.Drawing.Point(140, 76)
        Me.txtCustomerName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCustomerName.MaxLength = 60
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Size = New System.Drawing.Size(405, 20)
        Me.txtCustomerName.TabIndex = 8
        '
        'clblPeriod
        '
        Me.clblPeriod.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPeriod.Location = New System.Drawing.Point(8, 18)
        Me.clblPeriod.Name = "clblPeriod"
        Me.clblPeriod.Size = New System.Drawing.Size(57, 20)
        Me.clblPeriod.TabIndex = 69
        Me.clblPeriod.Text = "有効期間"
        Me.clblPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblFromTo
        '
        Me.clblFromTo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblFromTo.Location = New System.Drawing.Point(152, 18)
        Me.clblFromTo.Name = "clblFromTo"
        Me.clblFromTo.Size = New System.Drawing.Size(20, 20)
        Me.clblFromTo.TabIndex = 71
        Me.clblFromTo.Text = "～"
        Me.clblFromTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tblBase
        '
        Me.tblBase.BackColor = System.Drawing.Color.Transparent
        Me.tblBase.BackgroundImage = CType(resources.GetObject("tblBase.BackgroundImage"), System.Drawing.Image)
        Me.tblBase.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tblBase.ColumnCount = 6
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBase.Controls.Add(Me.cboPrefecture, 3, 11)
        Me.tblBase.Controls.Add(Me.clblJusho1, 1, 11)
        Me.tblBase.Controls.Add(Me.pnlLine3, 1, 28)
        Me.tblBase.Controls.Add(Me.pnlLine2, 1, 24)
        Me.tblBase.Controls.Add(Me.clblCustomerCD, 1, 1)
        Me.tblBase.Controls.Add(Me.txtCustomerCode, 3, 1)
        Me.tblBase.Controls.Add(Me.clblCustomerKbn, 1, 3)
        Me.tblBase.Controls.Add(Me.pnlCustomerType, 3, 3)
        Me.tblBase.Controls.Add(Me.clblKaishaCD, 1, 5)
        Me.tblBase.Controls.Add(Me.cboKaishaCD, 3, 5)
        Me.tblBase.Controls.Add(Me.clblCustomerName, 1, 7)
        Me.tblBase.Controls.Add(Me.txtCustomerName, 3, 7)
        Me.tblBase.Controls.Add(Me.clblCustomerNameKana, 1, 9)
        Me.tblBase.Controls.Add(Me.txtCustomerKana, 3, 9)
        Me.tblBase.Controls.Add(Me.clblBranch, 1, 17)
        Me.tblBase.Controls.Add(Me.txtBranch, 3, 17)
        Me.tblBase.Controls.Add(Me.clblPost, 1, 19)
        Me.tblBase.Controls.Add(Me.txtPost, 3, 19)
        Me.tblBase.Controls.Add(Me.clblTantou, 1, 21)
        Me.tblBase.Controls.Add(Me.txtTantou, 3, 21)
        Me.tblBase.Controls.Add(Me.tlpCompanyCode, 4, 5)
        Me.tblBase.Controls.Add(Me.pnlPersonName, 4, 21)
        Me.tblBase.Controls.Add(Me.clblJusho2, 1, 13)
        Me.tblBase.Controls.Add(Me.clblJusho3, 1, 15)
        Me.tblBase.Controls.Add(Me.txtJusho3, 3, 15)
        Me.tblBase.Controls.Add(Me.tblTelephone, 1, 23)
        Me.tblBase.Controls.Add(Me.clblEigyouTantou, 1, 29)
        Me.tblBase.Controls.Add(Me.clblBikou, 1, 31)
        Me.tblBase.Controls.Add(Me.txtMemo, 3, 33)
        Me.tblBase.Controls.Add(Me.txtEigyouTantou, 3, 29)
        Me.tblBase.Controls.Add(Me.clblMemo, 1, 33)
        Me.tblBase.Controls.Add(Me.txtBikou, 3, 31)
        Me.tblBase.Controls.Add(Me.pnlPerson, 4, 29)
        Me.tblBase.Controls.Add(Me.tblCustomrCode, 4, 1)
        Me.tblBase.Controls.Add(Me.tblMailAddress1, 3, 25)
        Me.tblBase.Controls.Add(Me.tblMailAddress2, 3, 27)
        Me.tblBase.Controls.Add(Me.Label1, 1, 25)
        Me.tblBase.Controls.Add(Me.pnlLine1, 1, 22)
        Me.tblBase.Controls.Add(Me.TableLayoutPanel3, 3, 13)
        Me.tblBase.Controls.Add(Me.TableLayoutPanel1, 4, 11)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(8, 8)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 35
        Me.TableLayoutPanel2.SetRowSpan(Me.tblBase, 7)
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.Size = New System.Drawing.Size(585, 570)
        Me.tblBase.TabIndex = 0
        '
        'pnlLine3
        '
        Me.tblBase.SetColumnSpan(Me.pnlLine3, 4)
        Me.pnlLine3.Controls.Add(Me.ShapeContainer3)
        Me.pnlLine3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLine3.Location = New System.Drawing.Point(40, 416)
        Me.pnlLine3.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLine3.Name = "pnlLine3"
        Me.pnlLine3.Size = New System.Drawing.Size(505, 8)
        Me.pnlLine3.TabIndex = 37
        '
        'ShapeContainer3
        '
        Me.ShapeContainer3.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer3.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer3.Name = "ShapeContainer3"
        Me.ShapeContainer3.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lineShape3})
        Me.ShapeContainer3.Size = New System.Drawing.Size(505, 8)
        Me.ShapeContainer3.TabIndex = 0
        Me.ShapeContainer3.TabStop = False
        '
        'lineShape3
        '
        Me.lineShape3.BorderColor = System.Drawing.Color.RoyalBlue
        Me.lineShape3.Name = "lineShape3"
        Me.lineShape3.X1 = 0
        Me.lineShape3.X2 = 540
        Me.lineShape3.Y1 = 4
        Me.lineShape3.Y2 = 4
        '
        'pnlLine2
        '
        Me.tblBase.SetColumnSpan(Me.pnlLine2, 4)
        Me.pnlLine2.Controls.Add(Me.ShapeContainer2)
        Me.pnlLine2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLine2.Location = New System.Drawing.Point(40, 364)
        Me.pnlLine2.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLine2.Name = "pnlLine2"
        Me.pnlLine2.Size = New System.Drawing.Size(505, 8)
        Me.pnlLine2.TabIndex = 36
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lineShape2})
        Me.ShapeContainer2.Size = New System.Drawing.Size(505, 8)
        Me.ShapeContainer2.TabIndex = 0
        Me.ShapeContainer2.TabStop = False
        '
        'lineShape2
        '
        Me.lineShape2.BorderColor = System.Drawing.Color.RoyalBlue
        Me.lineShape2.Name = "lineShape2"
        Me.lineShape2.X1 = 0
        Me.lineShape2.X2 = 540
        Me.lineShape2.Y1 = 4
        Me.lineShape2.Y2 = 4
        '
        'pnlCustomerType
        '
        Me.pnlCustomerType.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlCustomerType.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.tblBase.SetColumnSpan(Me.pnlCustomerType, 2)
        Me.pnlCustomerType.Controls.Add(Me.chkCustomerType1)
        Me.pnlCustomerType.Controls.Add(Me.chkCustomerType2)
        Me.pnlCustomerType.Controls.Add(Me.chkCustomerType3)
        Me.pnlCustomerType.Controls.Add(Me.chkCustomerType4)
        Me.pnlCustomerType.Controls.Add(Me.chkCustomerType5)
        Me.pnlCustomerType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCustomerType.Location = New System.Drawing.Point(140, 29)
        Me.pnlCustomerType.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.pnlCustomerType.Name = "pnlCustomerType"
        Me.pnlCustomerType.Size = New System.Drawing.Size(404, 18)
        Me.pnlCustomerType.TabIndex = 4
        '
        'tlpCompanyCode
        '
        Me.tlpCompanyCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpCompanyCode.ColumnCount = 2
        Me.tlpCompanyCode.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCompanyCode.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCompanyCode.Controls.Add(Me.btnSearchKaisha, 0, 0)
        Me.tlpCompanyCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCompanyCode.Location = New System.Drawing.Point(240, 53)
        Me.tlpCompanyCode.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.tlpCompanyCode.Name = "tlpCompanyCode"
        Me.tlpCompanyCode.RowCount = 1
        Me.tlpCompanyCode.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCompanyCode.Size = New System.Drawing.Size(304, 18)
        Me.tlpCompanyCode.TabIndex = 7
        '
        'pnlPersonName
        '
        Me.pnlPersonName.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlPersonName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPersonName.Location = New System.Drawing.Point(240, 245)
        Me.pnlPersonName.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.pnlPersonName.Name = "pnlPersonName"
        Me.pnlPersonName.Size = New System.Drawing.Size(304, 18)
        Me.pnlPersonName.TabIndex = 24
        '
        'tblTelephone
        '
        Me.tblTelephone.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblTelephone.ColumnCount = 8
        Me.tblBase.SetColumnSpan(Me.tblTelephone, 4)
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblTelephone.Controls.Add(Me.txtTel01, 3, 0)
        Me.tblTelephone.Controls.Add(Me.txtTel02, 5, 0)
        Me.tblTelephone.Controls.Add(Me.txtTel03, 7, 0)
        Me.tblTelephone.Controls.Add(Me.txtTel04, 3, 2)
        Me.tblTelephone.Controls.Add(Me.txtTel05, 5, 2)
        Me.tblTelephone.Controls.Add(Me.txtTel06, 7, 2)
        Me.tblTelephone.Controls.Add(Me.txtTel07, 3, 4)
        Me.tblTelephone.Controls.Add(Me.txtTel08, 5, 4)
        Me.tblTelephone.Controls.Add(Me.txtTel09, 7, 4)
        Me.tblTelephone.Controls.Add(Me.txtTel10, 3, 6)
        Me.tblTelephone.Controls.Add(Me.txtFax, 5, 6)
        Me.tblTelephone.Controls.Add(Me.clblTel2, 4, 0)
        Me.tblTelephone.Controls.Add(Me.clblTel3, 6, 0)
        Me.tblTelephone.Controls.Add(Me.clblTel5, 4, 2)
        Me.tblTelephone.Controls.Add(Me.clblTel6, 6, 2)
        Me.tblTelephone.Controls.Add(Me.clblTel8, 4, 4)
        Me.tblTelephone.Controls.Add(Me.clblTel9, 6, 4)
        Me.tblTelephone.Controls.Add(Me.clblFax, 4, 6)
        Me.tblTelephone.Controls.Add(Me.pnlTel, 6, 6)
        Me.tblTelephone.Controls.Add(Me.clblTel1, 2, 0)
        Me.tblTelephone.Controls.Add(Me.clblTel4, 2, 2)
        Me.tblTelephone.Controls.Add(Me.clblTel7, 2, 4)
        Me.tblTelephone.Controls.Add(Me.clblTel10, 2, 6)
        Me.tblTelephone.Controls.Add(Me.ｃlblTelephone, 0, 0)
        Me.tblTelephone.Location = New System.Drawing.Point(40, 272)
        Me.tblTelephone.Margin = New System.Windows.Forms.Padding(0)
        Me.tblTelephone.Name = "tblTelephone"
        Me.tblTelephone.RowCount = 7
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTelephone.Size = New System.Drawing.Size(505, 92)
        Me.tblTelephone.TabIndex = 25
        '
        'pnlTel
        '
        Me.pnlTel.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tblTelephone.SetColumnSpan(Me.pnlTel, 2)
        Me.pnlTel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTel.Location = New System.Drawing.Point(370, 73)
        Me.pnlTel.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.pnlTel.Name = "pnlTel"
        Me.pnlTel.Size = New System.Drawing.Size(134, 18)
        Me.pnlTel.TabIndex = 23
        '
        'ｃlblTelephone
        '
        Me.ｃlblTelephone.AutoSize = True
        Me.ｃlblTelephone.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ｃlblTelephone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ｃlblTelephone.Location = New System.Drawing.Point(0, 0)
        Me.ｃlblTelephone.Margin = New System.Windows.Forms.Padding(0)
        Me.ｃlblTelephone.Name = "ｃlblTelephone"
        Me.tblTelephone.SetRowSpan(Me.ｃlblTelephone, 7)
        Me.ｃlblTelephone.Size = New System.Drawing.Size(96, 92)
        Me.ｃlblTelephone.TabIndex = 0
        Me.ｃlblTelephone.Text = "電話番号"
        Me.ｃlblTelephone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlPerson
        '
        Me.pnlPerson.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlPerson.Controls.Add(Me.lblSalesPerson)
        Me.pnlPerson.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPerson.Location = New System.Drawing.Point(240, 425)
        Me.pnlPerson.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.pnlPerson.Name = "pnlPerson"
        Me.pnlPerson.Size = New System.Drawing.Size(304, 18)
        Me.pnlPerson.TabIndex = 29
        '
        'lblSalesPerson
        '
        Me.lblSalesPerson.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSalesPerson.Location = New System.Drawing.Point(0, 0)
        Me.lblSalesPerson.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSalesPerson.Name = "lblSalesPerson"
        Me.lblSalesPerson.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblSalesPerson.Size = New System.Drawing.Size(304, 18)
        Me.lblSalesPerson.TabIndex = 0
        Me.lblSalesPerson.Text = "(主な連絡先となる担当者を設定します)"
        Me.lblSalesPerson.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblCustomrCode
        '
        Me.tblCustomrCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tblCustomrCode.ColumnCount = 2
        Me.tblCustomrCode.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblCustomrCode.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCustomrCode.Controls.Add(Me.checkIsPublicInstitution, 0, 0)
        Me.tblCustomrCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblCustomrCode.Location = New System.Drawing.Point(240, 5)
        Me.tblCustomrCode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.tblCustomrCode.Name = "tblCustomrCode"
        Me.tblCustomrCode.RowCount = 1
        Me.tblCustomrCode.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCustomrCode.Size = New System.Drawing.Size(305, 18)
        Me.tblCustomrCode.TabIndex = 2
        '
        'checkIsPublicInstitution
        '
        Me.checkIsPublicInstitution.AutoSize = True
        Me.checkIsPublicInstitution.Dock = System.Windows.Forms.DockStyle.Fill
        Me.checkIsPublicInstitution.Location = New System.Drawing.Point(0, 0)
        Me.checkIsPublicInstitution.Margin = New System.Windows.Forms.Padding(0)
        Me.checkIsPublicInstitution.Name = "checkIsPublicInstitution"
        Me.checkIsPublicInstitution.Padding = New System.Windows.Forms.Padding(8, 3, 2, 0)
        Me.checkIsPublicInstitution.Size = New System.Drawing.Size(100, 18)
        Me.checkIsPublicInstitution.TabIndex = 0
        Me.checkIsPublicInstitution.Text = "自動社判"
        Me.checkIsPublicInstitution.UseVisualStyleBackColor = True
        '
        'tblMailAddress1
        '
        Me.tblMailAddress1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tblMailAddress1.ColumnCount = 4
        Me.tblBase.SetColumnSpan(Me.tblMailAddress1, 2)
        Me.tblMailAddress1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblMailAddress1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblMailAddress1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblMailAddress1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblMailAddress1.Controls.Add(Me.txtMailAddress2, 3, 1)
        Me.tblMailAddress1.Controls.Add(Me.txtMailAddress1, 1, 1)
        Me.tblMailAddress1.Controls.Add(Me.lblMailAddress2, 2, 1)
        Me.tblMailAddress1.Controls.Add(Me.lblMailAddress1, 0, 1)
        Me.tblMailAddress1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMailAddress1.Location = New System.Drawing.Point(140, 372)
        Me.tblMailAddress1.Margin = New System.Windows.Forms.Padding(0)
        Me.tblMailAddress1.Name = "tblMailAddress1"
        Me.tblMailAddress1.RowCount = 2
        Me.tblMailAddress1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblMailAddress1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblMailAddress1.Size = New System.Drawing.Size(405, 20)
        Me.tblMailAddress1.TabIndex = 25
        '
        'txtMailAddress2
        '
        Me.txtMailAddress2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMailAddress2.DropDown.AllowDrop = False
        Me.txtMailAddress2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMailAddress2.EllipsisString = "..."
        Me.txtMailAddress2.FieldName = Nothing
        Me.txtMailAddress2.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtMailAddress2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMailAddress2.Format = "Aa9@"
        Me.txtMailAddress2.HighlightText = True
        Me.txtMailAddress2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMailAddress2.Location = New System.Drawing.Point(262, 0)
        Me.txtMailAddress2.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMailAddress2.Name = "txtMailAddress2"
        Me.GcShortcut1.SetShortcuts(Me.txtMailAddress2, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtMailAddress2}, New String() {"ShortcutClear"}))
        Me.txtMailAddress2.Size = New System.Drawing.Size(143, 20)
        Me.txtMailAddress2.TabIndex = 1
        '
        'txtMailAddress1
        '
        Me.txtMailAddress1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMailAddress1.DropDown.AllowDrop = False
        Me.txtMailAddress1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMailAddress1.EllipsisString = "..."
        Me.txtMailAddress1.FieldName = Nothing
        Me.txtMailAddress1.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtMailAddress1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMailAddress1.Format = "Aa9@"
        Me.txtMailAddress1.HighlightText = True
        Me.txtMailAddress1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMailAddress1.Location = New System.Drawing.Point(60, 0)
        Me.txtMailAddress1.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMailAddress1.Name = "txtMailAddress1"
        Me.GcShortcut1.SetShortcuts(Me.txtMailAddress1, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtMailAddress1}, New String() {"ShortcutClear"}))
        Me.txtMailAddress1.Size = New System.Drawing.Size(142, 20)
        Me.txtMailAddress1.TabIndex = 0
        '
        'lblMailAddress2
        '
        Me.lblMailAddress2.AutoSize = True
        Me.lblMailAddress2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMailAddress2.Location = New System.Drawing.Point(203, 1)
        Me.lblMailAddress2.Margin = New System.Windows.Forms.Padding(1)
        Me.lblMailAddress2.Name = "lblMailAddress2"
        Me.lblMailAddress2.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblMailAddress2.Size = New System.Drawing.Size(58, 18)
        Me.lblMailAddress2.TabIndex = 3
        Me.lblMailAddress2.Text = "メール2"
        Me.lblMailAddress2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMailAddress1
        '
        Me.lblMailAddress1.AutoSize = True
        Me.lblMailAddress1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblMailAddress1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMailAddress1.Location = New System.Drawing.Point(0, 0)
        Me.lblMailAddress1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMailAddress1.Name = "lblMailAddress1"
        Me.lblMailAddress1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblMailAddress1.Size = New System.Drawing.Size(60, 20)
        Me.lblMailAddress1.TabIndex = 1
        Me.lblMailAddress1.Text = "メール1"
        Me.lblMailAddress1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tblMailAddress2
        '
        Me.tblMailAddress2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tblMailAddress2.ColumnCount = 4
        Me.tblBase.SetColumnSpan(Me.tblMailAddress2, 2)
        Me.tblMailAddress2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblMailAddress2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblMailAddress2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblMailAddress2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblMailAddress2.Controls.Add(Me.txtMailAddress4, 3, 0)
        Me.tblMailAddress2.Controls.Add(Me.txtMailAddress3, 1, 0)
        Me.tblMailAddress2.Controls.Add(Me.lblMailAddress4, 2, 0)
        Me.tblMailAddress2.Controls.Add(Me.lblMailAddress3, 0, 0)
        Me.tblMailAddress2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMailAddress2.Location = New System.Drawing.Point(140, 396)
        Me.tblMailAddress2.Margin = New System.Windows.Forms.Padding(0)
        Me.tblMailAddress2.Name = "tblMailAddress2"
        Me.tblMailAddress2.RowCount = 1
        Me.tblMailAddress2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblMailAddress2.Size = New System.Drawing.Size(405, 20)
        Me.tblMailAddress2.TabIndex = 26
        '
        'txtMailAddress4
        '
        Me.txtMailAddress4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMailAddress4.DropDown.AllowDrop = False
        Me.txtMailAddress4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMailAddress4.EllipsisString = "..."
        Me.txtMailAddress4.FieldName = Nothing
        Me.txtMailAddress4.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtMailAddress4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMailAddress4.Format = "Aa9@"
        Me.txtMailAddress4.HighlightText = True
        Me.txtMailAddress4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMailAddress4.Location = New System.Drawing.Point(262, 0)
        Me.txtMailAddress4.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMailAddress4.Name = "txtMailAddress4"
        Me.GcShortcut1.SetShortcuts(Me.txtMailAddress4, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtMailAddress4}, New String() {"ShortcutClear"}))
        Me.txtMailAddress4.Size = New System.Drawing.Size(143, 20)
        Me.txtMailAddress4.TabIndex = 3
        '
        'txtMailAddress3
        '
        Me.txtMailAddress3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMailAddress3.DropDown.AllowDrop = False
        Me.txtMailAddress3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMailAddress3.EllipsisString = "..."
        Me.txtMailAddress3.FieldName = Nothing
        Me.txtMailAddress3.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtMailAddress3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMailAddress3.Format = "Aa9@"
        Me.txtMailAddress3.HighlightText = True
        Me.txtMailAddress3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMailAddress3.Location = New System.Drawing.Point(60, 0)
        Me.txtMailAddress3.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMailAddress3.Name = "txtMailAddress3"
        Me.GcShortcut1.SetShortcuts(Me.txtMailAddress3, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtMailAddress3}, New String() {"ShortcutClear"}))
        Me.txtMailAddress3.Size = New System.Drawing.Size(142, 20)
        Me.txtMailAddress3.TabIndex = 2
        '
        'lblMailAddress4
        '
        Me.lblMailAddress4.AutoSize = True
        Me.lblMailAddress4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMailAddress4.Location = New System.Drawing.Point(203, 1)
        Me.lblMailAddress4.Margin = New System.Windows.Forms.Padding(1)
        Me.lblMailAddress4.Name = "lblMailAddress4"
        Me.lblMailAddress4.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblMailAddress4.Size = New System.Drawing.Size(58, 18)
        Me.lblMailAddress4.TabIndex = 2
        Me.lblMailAddress4.Text = "メール4"
        Me.lblMailAddress4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMailAddress3
        '
        Me.lblMailAddress3.AutoSize = True
        Me.lblMailAddress3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblMailAddress3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMailAddress3.Location = New System.Drawing.Point(0, 0)
        Me.lblMailAddress3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMailAddress3.Name = "lblMailAddress3"
        Me.lblMailAddress3.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblMailAddress3.Size = New System.Drawing.Size(60, 20)
        Me.lblMailAddress3.TabIndex = 0
        Me.lblMailAddress3.Text = "メール3"
        Me.lblMailAddress3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 372)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.tblBase.SetRowSpan(Me.Label1, 3)
        Me.Label1.Size = New System.Drawing.Size(96, 44)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "メールアドレス"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlLine1
        '
        Me.tblBase.SetColumnSpan(Me.pnlLine1, 4)
        Me.pnlLine1.Controls.Add(Me.ShapeContainer1)
        Me.pnlLine1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLine1.Location = New System.Drawing.Point(40, 264)
        Me.pnlLine1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLine1.Name = "pnlLine1"
        Me.pnlLine1.Size = New System.Drawing.Size(505, 8)
        Me.pnlLine1.TabIndex = 35
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(505, 8)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'lineShape1
        '
        Me.lineShape1.BorderColor = System.Drawing.Color.RoyalBlue
        Me.lineShape1.Name = "lineShape1"
        Me.lineShape1.X1 = 0
        Me.lineShape1.X2 = 540
        Me.lineShape1.Y1 = 4
        Me.lineShape1.Y2 = 4
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.tblBase.SetColumnSpan(Me.TableLayoutPanel3, 2)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.btnAddress, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtJusho2, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(140, 148)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(405, 20)
        Me.TableLayoutPanel3.TabIndex = 14
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.clblZipCode, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtZipCode, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnZipcode, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(240, 124)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(305, 20)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'btnZipcode
        '
        Me.btnZipcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnZipcode.Image = My.Resources.Resources.zip
        Me.btnZipcode.Location = New System.Drawing.Point(160, 0)
        Me.btnZipcode.Margin = New System.Windows.Forms.Padding(0)
        Me.btnZipcode.Name = "btnZipcode"
        Me.btnZipcode.Size = New System.Drawing.Size(20, 20)
        Me.btnZipcode.TabIndex = 2
        Me.btnZipcode.UseVisualStyleBackColor = True
        '
        'grpData
        '
        Me.grpData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpData.Controls.Add(Me.clblPeriod)
        Me.grpData.Controls.Add(Me.cdtEndDate)
        Me.grpData.Controls.Add(Me.clblFromTo)
        Me.grpData.Controls.Add(Me.cdtBeginDate)
        Me.grpData.Location = New System.Drawing.Point(30, 660)
        Me.grpData.Name = "grpData"
        Me.grpData.Size = New System.Drawing.Size(276, 45)
        Me.grpData.TabIndex = 1
        Me.grpData.TabStop = False
        Me.grpData.Visible = False
        '
        'mrowDiscount
        '
        Me.mrowDiscount.AllowClipboard = False
        Me.mrowDiscount.AllowUserToAddRows = False
        Me.mrowDiscount.AllowUserToDeleteRows = False
        Me.mrowDiscount.AllowUserToResize = False
        Me.mrowDiscount.AllowUserToZoom = False
        Me.mrowDiscount.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mrowDiscount.ClipboardCopyMode = GrapeCity.Win.MultiRow.ClipboardCopyMode.Disable
        Me.mrowDiscount.EditMode = GrapeCity.Win.MultiRow.EditMode.EditOnKeystrokeOrShortcutKey
        Me.mrowDiscount.Location = New System.Drawing.Point(52, 22)
        Me.mrowDiscount.Name = "mrowDiscount"
        Me.mrowDiscount.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.mrowDiscount.Size = New System.Drawing.Size(360, 118)
        Me.mrowDiscount.TabIndex = 69
        Me.mrowDiscount.Template = Me.customerDiscountTemplate
        '
        'groupWaribiki
        '
        Me.groupWaribiki.Controls.Add(Me.mrowDiscount)
        Me.groupWaribiki.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupWaribiki.Location = New System.Drawing.Point(601, 428)
        Me.groupWaribiki.Margin = New System.Windows.Forms.Padding(0)
        Me.groupWaribiki.Name = "groupWaribiki"
        Me.groupWaribiki.Padding = New System.Windows.Forms.Padding(0)
        Me.groupWaribiki.Size = New System.Drawing.Size(585, 150)
        Me.groupWaribiki.TabIndex = 3
        Me.groupWaribiki.TabStop = False
        Me.groupWaribiki.Text = "顧客値引（割引）"
        '
        'customerAccount
        '
        Me.customerAccount.BackColor = System.Drawing.Color.Transparent
        Me.customerAccount.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Type
        Me.customerAccount.CustomerType = Belmeren.dss.Business.CustomerType.Account
        Me.customerAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.customerAccount.FixButtonCaption = Nothing
        Me.customerAccount.IsButtonAddressEnabled = False
        Me.customerAccount.IsEditable = False
        Me.customerAccount.IsOperation = False
        Me.customerAccount.IsReadOnly = False
        Me.customerAccount.IsRegular = False
        Me.customerAccount.IsSelected = False
        Me.customerAccount.IsVisible = False
        Me.customerAccount.Location = New System.Drawing.Point(601, 8)
        Me.customerAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.customerAccount.Name = "customerAccount"
        Me.customerAccount.Size = New System.Drawing.Size(585, 144)
        Me.customerAccount.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.pnlAccount, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.tblBase, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.grpPayWay, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.groupWaribiki, 3, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.customerAccount, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.groupPattern, 3, 5)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 59)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 9
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 144.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1194, 584)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'pnlAccount
        '
        Me.pnlAccount.BackgroundImage = My.Resources.Resources.order_bg007
        Me.pnlAccount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlAccount.Controls.Add(Me.lblAccountCode)
        Me.pnlAccount.Controls.Add(Me.Label3)
        Me.pnlAccount.Controls.Add(Me.Label2)
        Me.pnlAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAccount.Location = New System.Drawing.Point(601, 152)
        Me.pnlAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlAccount.Name = "pnlAccount"
        Me.pnlAccount.Size = New System.Drawing.Size(585, 70)
        Me.pnlAccount.TabIndex = 4
        '
        'lblAccountCode
        '
        Me.lblAccountCode.BackColor = System.Drawing.Color.PeachPuff
        Me.lblAccountCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAccountCode.ForeColor = System.Drawing.Color.Firebrick
        Me.lblAccountCode.Location = New System.Drawing.Point(50, 0)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Padding = New System.Windows.Forms.Padding(2)
        Me.lblAccountCode.Size = New System.Drawing.Size(390, 20)
        Me.lblAccountCode.TabIndex = 2
        Me.lblAccountCode.Text = "選択された請求先の顧客コード："
        Me.lblAccountCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Brown
        Me.Label3.Location = New System.Drawing.Point(53, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(364, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "指定ない場合、現在の顧客がそのまま既定の請求先になります。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Brown
        Me.Label2.Location = New System.Drawing.Point(53, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(295, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "登録済の顧客から既定の請求先を選択してください。"
        '
        'groupPattern
        '
        Me.groupPattern.Controls.Add(Me.cboPattern)
        Me.groupPattern.Controls.Add(Me.ExLabel1)
        Me.groupPattern.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupPattern.Location = New System.Drawing.Point(601, 370)
        Me.groupPattern.Margin = New System.Windows.Forms.Padding(0)
        Me.groupPattern.Name = "groupPattern"
        Me.groupPattern.Padding = New System.Windows.Forms.Padding(0)
        Me.groupPattern.Size = New System.Drawing.Size(585, 50)
        Me.groupPattern.TabIndex = 5
        Me.groupPattern.TabStop = False
        Me.groupPattern.Text = "配送種別"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(115, 720)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(97, 30)
        Me.btnCopy.TabIndex = 12
        Me.btnCopy.Text = "コピー(F2)"
        Me.ToolTip1.SetToolTip(Me.btnCopy, "現在の顧客情報を複製して新規顧客を作成")
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'ExLabel2
        '
        Me.ExLabel2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExLabel2.Location = New System.Drawing.Point(588, 663)
        Me.ExLabel2.Name = "ExLabel2"
        Me.ExLabel2.Size = New System.Drawing.Size(105, 20)
        Me.ExLabel2.TabIndex = 71
        Me.ExLabel2.Text = "履歴検索開始日"
        Me.ExLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cdtHistorySearchBegin
        '
        Me.cdtHistorySearchBegin.AlternateText.DisplayNull.Text = " "
        Me.cdtHistorySearchBegin.AlternateText.Null.Text = " "
        Me.cdtHistorySearchBegin.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField3.ShowLeadingZero = True
        DateLiteralDisplayField5.Text = "/"
        DateMonthDisplayField3.ShowLeadingZero = True
        DateLiteralDisplayField6.Text = "/"
        DateDayDisplayField3.ShowLeadingZero = True
        Me.cdtHistorySearchBegin.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField3, DateLiteralDisplayField5, DateMonthDisplayField3, DateLiteralDisplayField6, DateDayDisplayField3})
        Me.cdtHistorySearchBegin.DisplayFormat = "yyyy/MM/dd"
        Me.cdtHistorySearchBegin.FieldName = Nothing
        Me.cdtHistorySearchBegin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cdtHistorySearchBegin.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cdtHistorySearchBegin.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.cdtHistorySearchBegin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cdtHistorySearchBegin.Location = New System.Drawing.Point(699, 663)
        Me.cdtHistorySearchBegin.Name = "cdtHistorySearchBegin"
        Me.cdtHistorySearchBegin.RecommendedValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.cdtHistorySearchBegin.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.Always
        Me.cdtHistorySearchBegin.Size = New System.Drawing.Size(119, 20)
        Me.cdtHistorySearchBegin.TabIndex = 72
        Me.cdtHistorySearchBegin.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'CustomerEditForm
        '
        Me.ClientSize = New System.Drawing.Size(1194, 762)
        Me.Controls.Add(Me.ExLabel2)
        Me.Controls.Add(Me.cdtHistorySearchBegin)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.grpFinishInform)
        Me.Controls.Add(Me.grpData)
        Me.Name = "CustomerEditForm"
        Me.Text = "顧客登録"
        Me.Controls.SetChildIndex(Me.grpData, 0)
        Me.Controls.SetChildIndex(Me.ctxtRegOpe, 0)
        Me.Controls.SetChildIndex(Me.clblUpdOpe, 0)
        Me.Controls.SetChildIndex(Me.ctxtUpdOpe, 0)
        Me.Controls.SetChildIndex(Me.clblRegOpe, 0)
        Me.Controls.SetChildIndex(Me.ctxtRegDate, 0)
        Me.Controls.SetChildIndex(Me.ctxtUpdDate, 0)
        Me.Controls.SetChildIndex(Me.clblUpdDate, 0)
        Me.Controls.SetChildIndex(Me.clblRegDate, 0)
        Me.Controls.SetChildIndex(Me.cbtnClose, 0)
        Me.Controls.SetChildIndex(Me.cbtnRegist, 0)
        Me.Controls.SetChildIndex(Me.grpFinishInform, 0)
        Me.Controls.SetChildIndex(Me.cbtnClear, 0)
        Me.Controls.SetChildIndex(Me.cbtnDelete, 0)
        Me.Controls.SetChildIndex(Me.picLogo, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel2, 0)
        Me.Controls.SetChildIndex(Me.btnCopy, 0)
        Me.Controls.SetChildIndex(Me.cdtHistorySearchBegin, 0)
        Me.Controls.SetChildIndex(Me.ExLabel2, 0)
        CType(Me.ctxtUpdOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtRegOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtUpdDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtRegDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cdtEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cdtBeginDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFinishInform.ResumeLayout(False)
        Me.grpPayWay.ResumeLayout(False)
        CType(Me.txtCustomerCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel08, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEigyouTantou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel09, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel07, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJusho3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJusho2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTantou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBranch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerKana, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        Me.pnlLine3.ResumeLayout(False)
        Me.pnlLine2.ResumeLayout(False)
        Me.pnlCustomerType.ResumeLayout(False)
        Me.tlpCompanyCode.ResumeLayout(False)
        Me.tblTelephone.ResumeLayout(False)
        Me.tblTelephone.PerformLayout()
        Me.pnlPerson.ResumeLayout(False)
        Me.tblCustomrCode.ResumeLayout(False)
        Me.tblCustomrCode.PerformLayout()
        Me.tblMailAddress1.ResumeLayout(False)
        Me.tblMailAddress1.PerformLayout()
        CType(Me.txtMailAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMailAddress1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblMailAddress2.ResumeLayout(False)
        Me.tblMailAddress2.PerformLayout()
        CType(Me.txtMailAddress4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMailAddress3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLine1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpData.ResumeLayout(False)
        CType(Me.mrowDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupWaribiki.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.pnlAccount.ResumeLayout(False)
        Me.pnlAccount.PerformLayout()
        Me.groupPattern.ResumeLayout(False)
        CType(Me.cdtHistorySearchBegin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
