Partial Public NotInheritable Class BillDetailForm
    Inherits Belmeren.dss.Business.BaseBillingForm
    Implements System.ComponentModel.INotifyPropertyChanged

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    '変更するには、Windows フォーム デザイナーを使用して行ってください。  
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DateYearDisplayField1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField1 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateDayDisplayField1 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField()
        Dim DateLiteralDisplayField3 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateWeekdayDisplayField1 As GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField = New GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField()
        Dim DateLiteralDisplayField4 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberDecimalSeparatorDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField()
        Dim NumberDecimalPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField()
        Dim NumberSignDisplayField3 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField4 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField4 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField5 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField5 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField6 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField6 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField7 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField7 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField8 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField8 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.ctxtMyAddr = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.ctxtAccountAddr = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.dateSubmit = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.ctxtBankAccount = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.ctxtInformation = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.clbPriceLayout3 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tableBase = New System.Windows.Forms.TableLayoutPanel()
        Me.clblCutoffDate = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tabBillDetail = New System.Windows.Forms.TabControl()
        Me.tabStandard = New System.Windows.Forms.TabPage()
        Me.multiRowDefault = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.BillStatementTemplate = New Belmeren.dss.Business.BillTemplate()
        Me.tabAllDeliver = New System.Windows.Forms.TabPage()
        Me.multiRowFull = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.BillAllDeliverTemplate = New Belmeren.dss.Business.BillAllDeliverTemplate()
        Me.cgrpBestDiscount = New Belmeren.Tools.Controls2.ExGroupBox(Me.components)
        Me.clblPriceUnit = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.numBestDiscountPrice = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.clblRateUnit = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.numBestDiscountRate = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkReSubmit = New System.Windows.Forms.CheckBox()
        Me.clblBillSequence = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblCustomerCode = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tableHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPresentCharge = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.numPresentCharge = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.clbPriceLayout1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblPreviousCharge = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblPreviousReceipt = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblCarryOver = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblPreviousAdjustment = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblPresentBalance = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.numPreviousCharge = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.clbPriceLayout2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.numPreviousReceipt = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.numPreviousAdjustment = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.clbPriceLayout4 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.numCarryOver = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.clbPriceLayout5 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.numPresentBalance = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.clbPriceLayout6 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tableNote = New System.Windows.Forms.TableLayoutPanel()
        Me.tableFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPrevious = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnRegist = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnCsv = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnPage = New System.Windows.Forms.Button()
        Me.btnNext = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnPrint = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.tableBiller = New System.Windows.Forms.TableLayoutPanel()
        Me.cboBiller = New System.Windows.Forms.ComboBox()
        Me.lblBiller = New System.Windows.Forms.Label()
        Me.chkIsHiddenPayment = New System.Windows.Forms.CheckBox()
        CType(Me.ctxtMyAddr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtAccountAddr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateSubmit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tableBase.SuspendLayout()
        Me.tabBillDetail.SuspendLayout()
        Me.tabStandard.SuspendLayout()
        CType(Me.multiRowDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAllDeliver.SuspendLayout()
        CType(Me.multiRowFull, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cgrpBestDiscount.SuspendLayout()
        CType(Me.numBestDiscountPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBestDiscountRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tableHeader.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.numPresentCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.numPreviousCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.numPreviousReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.numPreviousAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel7.SuspendLayout()
        CType(Me.numCarryOver, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        CType(Me.numPresentBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tableNote.SuspendLayout()
        Me.tableFooter.SuspendLayout()
        Me.tableBiller.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctxtMyAddr
        '
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.AliceBlue
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tableBiller.SetColumnSpan(Me.ctxtMyAddr, 2)
        Me.ctxtMyAddr.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).DropDown.AllowDrop = False
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).EllipsisString = "..."
        Me.ctxtMyAddr.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.ctxtMyAddr.FieldName = Nothing
        Me.ctxtMyAddr.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).HighlightText = True
        Me.ctxtMyAddr.Location = New System.Drawing.Point(0, 26)
        Me.ctxtMyAddr.Margin = New System.Windows.Forms.Padding(0)
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).Multiline = True
        Me.ctxtMyAddr.Name = "ctxtMyAddr"
        Me.ctxtMyAddr.ReadOnly = True
        Me.GcShortcut1.SetShortcuts(Me.ctxtMyAddr, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.ctxtMyAddr}, New String() {"ShortcutClear"}))
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).SingleBorderColor = System.Drawing.Color.MediumSlateBlue
        Me.ctxtMyAddr.Size = New System.Drawing.Size(277, 88)
        Me.ctxtMyAddr.TabIndex = 1
        Me.ctxtMyAddr.TabStop = False
        CType(Me.ctxtMyAddr, GrapeCity.Win.Editors.GcTextBox).Text = "郵便番号" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "請求元住所" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    "住所" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "住所" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "住所" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "住所"
        '
        'ctxtAccountAddr
        '
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.AliceBlue
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctxtAccountAddr.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).DropDown.AllowDrop = False
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).EllipsisString = "..."
        Me.ctxtAccountAddr.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.ctxtAccountAddr.FieldName = Nothing
        Me.ctxtAccountAddr.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).HighlightText = True
        Me.ctxtAccountAddr.Location = New System.Drawing.Point(8, 44)
        Me.ctxtAccountAddr.Margin = New System.Windows.Forms.Padding(0)
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).Multiline = True
        Me.ctxtAccountAddr.Name = "ctxtAccountAddr"
        Me.ctxtAccountAddr.ReadOnly = True
        Me.tableBase.SetRowSpan(Me.ctxtAccountAddr, 2)
        Me.GcShortcut1.SetShortcuts(Me.ctxtAccountAddr, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.ctxtAccountAddr}, New String() {"ShortcutClear"}))
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).SingleBorderColor = System.Drawing.Color.MediumSlateBlue
        Me.ctxtAccountAddr.Size = New System.Drawing.Size(283, 120)
        Me.ctxtAccountAddr.TabIndex = 0
        Me.ctxtAccountAddr.TabStop = False
        CType(Me.ctxtAccountAddr, GrapeCity.Win.Editors.GcTextBox).Text = "郵便番号" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "請求先住所" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "住所２＆３" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "請求先名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "支店名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "部" &
    "署名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "担当者名　様"
        '
        'dateSubmit
        '
        CType(Me.dateSubmit, GrapeCity.Win.Editors.GcDateTime).AlternateText.DisplayNull.Text = " "
        CType(Me.dateSubmit, GrapeCity.Win.Editors.GcDateTime).AlternateText.Null.Text = " "
        Me.dateSubmit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        CType(Me.dateSubmit, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateLiteralDisplayField1.Text = "年"
        DateLiteralDisplayField2.Text = "月"
        DateLiteralDisplayField3.Text = "日 ("
        DateWeekdayDisplayField1.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Short
        DateLiteralDisplayField4.Text = ")"
        CType(Me.dateSubmit, GrapeCity.Win.Editors.GcDateTime).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2, DateDayDisplayField1, DateLiteralDisplayField3, DateWeekdayDisplayField1, DateLiteralDisplayField4})
        Me.dateSubmit.DisplayFormat = ""
        Me.dateSubmit.FieldName = Nothing
        Me.dateSubmit.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.dateSubmit, GrapeCity.Win.Editors.GcDateTime).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.dateSubmit, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dateSubmit.Location = New System.Drawing.Point(68, 10)
        Me.dateSubmit.Name = "dateSubmit"
        CType(Me.dateSubmit, GrapeCity.Win.Editors.EditBase).Padding = New System.Windows.Forms.Padding(6, 1, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.dateSubmit, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.dateSubmit, Me.dateSubmit, Me.dateSubmit}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.dateSubmit.Size = New System.Drawing.Size(178, 25)
        Me.dateSubmit.TabIndex = 1
        CType(Me.dateSubmit, GrapeCity.Win.Editors.GcDateTime).Value = New Date(2013, 2, 14, 12, 28, 21, 0)
        '
        'ctxtBankAccount
        '
        Me.ctxtBankAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.AliceBlue
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).DropDown.AllowDrop = False
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).EllipsisString = "..."
        Me.ctxtBankAccount.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.ctxtBankAccount.FieldName = Nothing
        Me.ctxtBankAccount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).HighlightText = True
        Me.ctxtBankAccount.Location = New System.Drawing.Point(0, 6)
        Me.ctxtBankAccount.Margin = New System.Windows.Forms.Padding(0)
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).Multiline = True
        Me.ctxtBankAccount.Name = "ctxtBankAccount"
        Me.ctxtBankAccount.ReadOnly = True
        Me.GcShortcut1.SetShortcuts(Me.ctxtBankAccount, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.ctxtBankAccount}, New String() {"ShortcutClear"}))
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).SingleBorderColor = System.Drawing.Color.MediumSlateBlue
        Me.ctxtBankAccount.Size = New System.Drawing.Size(424, 69)
        Me.ctxtBankAccount.TabIndex = 0
        Me.ctxtBankAccount.TabStop = False
        CType(Me.ctxtBankAccount, GrapeCity.Win.Editors.GcTextBox).Text = "振込先"
        '
        'ctxtInformation
        '
        Me.ctxtInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.EditBase).BackColor = System.Drawing.Color.AliceBlue
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).DropDown.AllowDrop = False
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).EllipsisString = "..."
        Me.ctxtInformation.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.ctxtInformation.FieldName = Nothing
        Me.ctxtInformation.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).HighlightText = True
        Me.ctxtInformation.Location = New System.Drawing.Point(424, 6)
        Me.ctxtInformation.Margin = New System.Windows.Forms.Padding(0)
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).Multiline = True
        Me.ctxtInformation.Name = "ctxtInformation"
        Me.ctxtInformation.ReadOnly = True
        Me.GcShortcut1.SetShortcuts(Me.ctxtInformation, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.ctxtInformation}, New String() {"ShortcutClear"}))
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).SingleBorderColor = System.Drawing.Color.MediumSlateBlue
        Me.ctxtInformation.Size = New System.Drawing.Size(425, 69)
        Me.ctxtInformation.TabIndex = 1
        Me.ctxtInformation.TabStop = False
        CType(Me.ctxtInformation, GrapeCity.Win.Editors.GcTextBox).Text = "お知らせ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "１" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "２" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "３" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "４" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "５" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "６"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'clbPriceLayout3
        '
        Me.clbPriceLayout3.BackColor = System.Drawing.Color.White
        Me.clbPriceLayout3.BorderColor = System.Drawing.Color.Navy
        Me.clbPriceLayout3.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.clbPriceLayout3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPriceLayout3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clbPriceLayout3.ForeColor = System.Drawing.Color.Black
        Me.clbPriceLayout3.Location = New System.Drawing.Point(0, 0)
        Me.clbPriceLayout3.Margin = New System.Windows.Forms.Padding(0)
        Me.clbPriceLayout3.Name = "clbPriceLayout3"
        Me.clbPriceLayout3.Size = New System.Drawing.Size(141, 40)
        Me.clbPriceLayout3.TabIndex = 0
        Me.clbPriceLayout3.Text = "円"
        Me.clbPriceLayout3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ToolTip1.SetToolTip(Me.clbPriceLayout3, "前回請求の締日翌日から今回請求の締日までの間に入金された金額の合計を表示します。")
        '
        'tableBase
        '
        Me.tableBase.ColumnCount = 5
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Controls.Add(Me.clblCutoffDate, 2, 1)
        Me.tableBase.Controls.Add(Me.tabBillDetail, 1, 8)
        Me.tableBase.Controls.Add(Me.cgrpBestDiscount, 2, 3)
        Me.tableBase.Controls.Add(Me.Panel1, 2, 4)
        Me.tableBase.Controls.Add(Me.Panel2, 3, 1)
        Me.tableBase.Controls.Add(Me.clblCustomerCode, 1, 5)
        Me.tableBase.Controls.Add(Me.ctxtAccountAddr, 1, 3)
        Me.tableBase.Controls.Add(Me.tableHeader, 1, 6)
        Me.tableBase.Controls.Add(Me.tableNote, 1, 10)
        Me.tableBase.Controls.Add(Me.tableFooter, 1, 12)
        Me.tableBase.Controls.Add(Me.tableBiller, 3, 3)
        Me.tableBase.Controls.Add(Me.chkIsHiddenPayment, 1, 7)
        Me.tableBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableBase.Location = New System.Drawing.Point(0, 0)
        Me.tableBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tableBase.Name = "tableBase"
        Me.tableBase.RowCount = 14
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Size = New System.Drawing.Size(866, 811)
        Me.tableBase.TabIndex = 0
        '
        'clblCutoffDate
        '
        Me.clblCutoffDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCutoffDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCutoffDate.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.clblCutoffDate.Location = New System.Drawing.Point(294, 8)
        Me.clblCutoffDate.Name = "clblCutoffDate"
        Me.clblCutoffDate.Size = New System.Drawing.Size(277, 32)
        Me.clblCutoffDate.TabIndex = 1
        Me.clblCutoffDate.Text = "9999年99月99日　締切分"
        Me.clblCutoffDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabBillDetail
        '
        Me.tableBase.SetColumnSpan(Me.tabBillDetail, 3)
        Me.tabBillDetail.Controls.Add(Me.tabStandard)
        Me.tabBillDetail.Controls.Add(Me.tabAllDeliver)
        Me.tabBillDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabBillDetail.Location = New System.Drawing.Point(8, 284)
        Me.tabBillDetail.Margin = New System.Windows.Forms.Padding(0)
        Me.tabBillDetail.Name = "tabBillDetail"
        Me.tabBillDetail.SelectedIndex = 0
        Me.tabBillDetail.Size = New System.Drawing.Size(849, 398)
        Me.tabBillDetail.TabIndex = 6
        '
        'tabStandard
        '
        Me.tabStandard.Controls.Add(Me.multiRowDefault)
        Me.tabStandard.Location = New System.Drawing.Point(4, 22)
        Me.tabStandard.Margin = New System.Windows.Forms.Padding(0)
        Me.tabStandard.Name = "tabStandard"
        Me.tabStandard.Size = New System.Drawing.Size(841, 372)
        Me.tabStandard.TabIndex = 0
        Me.tabStandard.Text = "標準"
        Me.tabStandard.UseVisualStyleBackColor = True
        '
        'multiRowDefault
        '
        Me.multiRowDefault.AllowUserToAddRows = False
        Me.multiRowDefault.AllowUserToDeleteRows = False
        Me.multiRowDefault.AllowUserToResize = False
        Me.multiRowDefault.AllowUserToZoom = False
        CellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.multiRowDefault.AlternatingRowsDefaultCellStyle = CellStyle1
        Me.multiRowDefault.BackColor = System.Drawing.Color.White
        Me.multiRowDefault.Dock = System.Windows.Forms.DockStyle.Fill
        Me.multiRowDefault.Location = New System.Drawing.Point(0, 0)
        Me.multiRowDefault.Margin = New System.Windows.Forms.Padding(0)
        Me.multiRowDefault.MultiSelect = False
        Me.multiRowDefault.Name = "multiRowDefault"
        Me.multiRowDefault.ReadOnly = True
        Me.multiRowDefault.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.multiRowDefault.Size = New System.Drawing.Size(841, 372)
        Me.multiRowDefault.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.multiRowDefault.TabIndex = 0
        Me.multiRowDefault.Template = Me.BillStatementTemplate
        Me.multiRowDefault.UseAlternatingRowsCellStyle = True
        Me.multiRowDefault.ViewMode = GrapeCity.Win.MultiRow.ViewMode.Display
        '
        'tabAllDeliver
        '
        Me.tabAllDeliver.Controls.Add(Me.multiRowFull)
        Me.tabAllDeliver.Location = New System.Drawing.Point(4, 22)
        Me.tabAllDeliver.Margin = New System.Windows.Forms.Padding(0)
        Me.tabAllDeliver.Name = "tabAllDeliver"
        Me.tabAllDeliver.Size = New System.Drawing.Size(841, 372)
        Me.tabAllDeliver.TabIndex = 1
        Me.tabAllDeliver.Text = "すべての配送先を表示"
        Me.tabAllDeliver.UseVisualStyleBackColor = True
        '
        'multiRowFull
        '
        Me.multiRowFull.AllowUserToAddRows = False
        Me.multiRowFull.AllowUserToDeleteRows = False
        Me.multiRowFull.AllowUserToResize = False
        Me.multiRowFull.AllowUserToZoom = False
        CellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.multiRowFull.AlternatingRowsDefaultCellStyle = CellStyle2
        Me.multiRowFull.BackColor = System.Drawing.Color.WhiteSmoke
        Me.multiRowFull.Dock = System.Windows.Forms.DockStyle.Fill
        Me.multiRowFull.Location = New System.Drawing.Point(0, 0)
        Me.multiRowFull.Margin = New System.Windows.Forms.Padding(0)
        Me.multiRowFull.MultiSelect = False
        Me.multiRowFull.Name = "multiRowFull"
        Me.multiRowFull.ReadOnly = True
        Me.multiRowFull.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.multiRowFull.Size = New System.Drawing.Size(841, 372)
        Me.multiRowFull.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.multiRowFull.TabIndex = 0
        Me.multiRowFull.Template = Me.BillAllDeliverTemplate
        Me.multiRowFull.Text = "ExGcMultiRow1"
        Me.multiRowFull.UseAlternatingRowsCellStyle = True
        Me.multiRowFull.ViewMode = GrapeCity.Win.MultiRow.ViewMode.Display
        '
        'cgrpBestDiscount
        '
        Me.cgrpBestDiscount.Controls.Add(Me.clblPriceUnit)
        Me.cgrpBestDiscount.Controls.Add(Me.numBestDiscountPrice)
        Me.cgrpBestDiscount.Controls.Add(Me.clblRateUnit)
        Me.cgrpBestDiscount.Controls.Add(Me.numBestDiscountRate)
        Me.cgrpBestDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgrpBestDiscount.Location = New System.Drawing.Point(294, 47)
        Me.cgrpBestDiscount.Name = "cgrpBestDiscount"
        Me.cgrpBestDiscount.Size = New System.Drawing.Size(277, 69)
        Me.cgrpBestDiscount.TabIndex = 2
        Me.cgrpBestDiscount.TabStop = False
        Me.cgrpBestDiscount.Text = "出精値引"
        '
        'clblPriceUnit
        '
        Me.clblPriceUnit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPriceUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblPriceUnit.Location = New System.Drawing.Point(142, 21)
        Me.clblPriceUnit.Name = "clblPriceUnit"
        Me.clblPriceUnit.Size = New System.Drawing.Size(21, 20)
        Me.clblPriceUnit.TabIndex = 1
        Me.clblPriceUnit.Text = "円"
        Me.clblPriceUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numBestDiscountPrice
        '
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0"
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0"
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.numBestDiscountPrice.ErrorString = Nothing
        Me.numBestDiscountPrice.FieldName = "出精値引額"
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 0
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 7
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numBestDiscountPrice.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numBestDiscountPrice.Location = New System.Drawing.Point(65, 21)
        Me.numBestDiscountPrice.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numBestDiscountPrice.MinValue = New Decimal(New Integer() {9999999, 0, 0, -2147483648})
        Me.numBestDiscountPrice.Name = "numBestDiscountPrice"
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        Me.numBestDiscountPrice.Size = New System.Drawing.Size(75, 22)
        Me.numBestDiscountPrice.TabIndex = 0
        CType(Me.numBestDiscountPrice, GrapeCity.Win.Editors.GcNumber).Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'clblRateUnit
        '
        Me.clblRateUnit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblRateUnit.Location = New System.Drawing.Point(233, 22)
        Me.clblRateUnit.Name = "clblRateUnit"
        Me.clblRateUnit.Size = New System.Drawing.Size(20, 20)
        Me.clblRateUnit.TabIndex = 3
        Me.clblRateUnit.Text = "％"
        Me.clblRateUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numBestDiscountRate
        '
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0.00"
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayZero.Text = "0.00"
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0.00"
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).AlternateText.Zero.Text = "0.00"
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {0}
        NumberDecimalPartDisplayField1.MaxDigits = 2
        NumberDecimalPartDisplayField1.MinDigits = 2
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2, NumberDecimalSeparatorDisplayField1, NumberDecimalPartDisplayField1})
        Me.numBestDiscountRate.ErrorString = Nothing
        Me.numBestDiscountRate.FieldName = "出精値引率"
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 2
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MinDigits = 2
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 2
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numBestDiscountRate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numBestDiscountRate.Location = New System.Drawing.Point(181, 21)
        Me.numBestDiscountRate.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.numBestDiscountRate.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numBestDiscountRate.Name = "numBestDiscountRate"
        CType(Me.numBestDiscountRate, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        Me.numBestDiscountRate.Size = New System.Drawing.Size(50, 22)
        Me.numBestDiscountRate.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.dateSubmit)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(291, 119)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(283, 45)
        Me.Panel1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "発行日 ： "
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkReSubmit)
        Me.Panel2.Controls.Add(Me.clblBillSequence)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(574, 8)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(283, 32)
        Me.Panel2.TabIndex = 9
        '
        'chkReSubmit
        '
        Me.chkReSubmit.Checked = True
        Me.chkReSubmit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReSubmit.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkReSubmit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkReSubmit.ForeColor = System.Drawing.Color.Crimson
        Me.chkReSubmit.Location = New System.Drawing.Point(0, 0)
        Me.chkReSubmit.Margin = New System.Windows.Forms.Padding(0)
        Me.chkReSubmit.Name = "chkReSubmit"
        Me.chkReSubmit.Size = New System.Drawing.Size(129, 32)
        Me.chkReSubmit.TabIndex = 0
        Me.chkReSubmit.Text = "再 発 行"
        Me.chkReSubmit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkReSubmit.Visible = False
        '
        'clblBillSequence
        '
        Me.clblBillSequence.Dock = System.Windows.Forms.DockStyle.Right
        Me.clblBillSequence.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblBillSequence.Location = New System.Drawing.Point(150, 0)
        Me.clblBillSequence.Margin = New System.Windows.Forms.Padding(0)
        Me.clblBillSequence.Name = "clblBillSequence"
        Me.clblBillSequence.Size = New System.Drawing.Size(133, 32)
        Me.clblBillSequence.TabIndex = 1
        Me.clblBillSequence.Text = "No. (発行時に採番)"
        Me.clblBillSequence.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblCustomerCode
        '
        Me.clblCustomerCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCustomerCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCustomerCode.Location = New System.Drawing.Point(8, 164)
        Me.clblCustomerCode.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.clblCustomerCode.Name = "clblCustomerCode"
        Me.clblCustomerCode.Size = New System.Drawing.Size(283, 24)
        Me.clblCustomerCode.TabIndex = 5
        Me.clblCustomerCode.Text = CustomerCodeIs
        Me.clblCustomerCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tableHeader
        '
        Me.tableHeader.ColumnCount = 6
        Me.tableBase.SetColumnSpan(Me.tableHeader, 3)
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tableHeader.Controls.Add(Me.lblPresentCharge, 0, 0)
        Me.tableHeader.Controls.Add(Me.Panel3, 0, 1)
        Me.tableHeader.Controls.Add(Me.lblPreviousCharge, 1, 0)
        Me.tableHeader.Controls.Add(Me.lblPreviousReceipt, 2, 0)
        Me.tableHeader.Controls.Add(Me.lblCarryOver, 4, 0)
        Me.tableHeader.Controls.Add(Me.lblPreviousAdjustment, 3, 0)
        Me.tableHeader.Controls.Add(Me.lblPresentBalance, 5, 0)
        Me.tableHeader.Controls.Add(Me.Panel4, 1, 1)
        Me.tableHeader.Controls.Add(Me.Panel5, 2, 1)
        Me.tableHeader.Controls.Add(Me.Panel6, 3, 1)
        Me.tableHeader.Controls.Add(Me.Panel7, 4, 1)
        Me.tableHeader.Controls.Add(Me.Panel8, 5, 1)
        Me.tableHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableHeader.Location = New System.Drawing.Point(8, 192)
        Me.tableHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tableHeader.Name = "tableHeader"
        Me.tableHeader.RowCount = 2
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableHeader.Size = New System.Drawing.Size(849, 60)
        Me.tableHeader.TabIndex = 10
        '
        'lblPresentCharge
        '
        Me.lblPresentCharge.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblPresentCharge.BorderColor = System.Drawing.Color.Navy
        Me.lblPresentCharge.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.lblPresentCharge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPresentCharge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPresentCharge.ForeColor = System.Drawing.Color.White
        Me.lblPresentCharge.Location = New System.Drawing.Point(0, 0)
        Me.lblPresentCharge.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPresentCharge.Name = "lblPresentCharge"
        Me.lblPresentCharge.Size = New System.Drawing.Size(141, 20)
        Me.lblPresentCharge.TabIndex = 1
        Me.lblPresentCharge.Text = "当月利用額"
        Me.lblPresentCharge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.numPresentCharge)
        Me.Panel3.Controls.Add(Me.clbPriceLayout1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 20)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(141, 40)
        Me.Panel3.TabIndex = 10
        '
        'numPresentCharge
        '
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0"
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0"
        Me.numPresentCharge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.FieldsEditorControl).BackColor = System.Drawing.Color.White
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.None
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField3.GroupSizes = New Integer() {3, 3, 0}
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField3, NumberIntegerPartDisplayField3})
        Me.numPresentCharge.ErrorString = Nothing
        Me.numPresentCharge.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.numPresentCharge.FieldName = ""
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 0
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 9
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numPresentCharge.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPresentCharge.Location = New System.Drawing.Point(15, 7)
        Me.numPresentCharge.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numPresentCharge.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numPresentCharge.Name = "numPresentCharge"
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.EditBase).ReadOnly = True
        Me.numPresentCharge.ReadOnlyBackColor = System.Drawing.Color.White
        Me.numPresentCharge.Size = New System.Drawing.Size(107, 29)
        Me.numPresentCharge.TabIndex = 1
        Me.numPresentCharge.TabStop = False
        Me.numPresentCharge.UseValidator = False
        CType(Me.numPresentCharge, GrapeCity.Win.Editors.GcNumber).Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'clbPriceLayout1
        '
        Me.clbPriceLayout1.BackColor = System.Drawing.Color.White
        Me.clbPriceLayout1.BorderColor = System.Drawing.Color.Navy
        Me.clbPriceLayout1.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.clbPriceLayout1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPriceLayout1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clbPriceLayout1.ForeColor = System.Drawing.Color.Black
        Me.clbPriceLayout1.Location = New System.Drawing.Point(0, 0)
        Me.clbPriceLayout1.Name = "clbPriceLayout1"
        Me.clbPriceLayout1.Size = New System.Drawing.Size(141, 40)
        Me.clbPriceLayout1.TabIndex = 0
        Me.clbPriceLayout1.Text = "円"
        Me.clbPriceLayout1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblPreviousCharge
        '
        Me.lblPreviousCharge.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblPreviousCharge.BorderColor = System.Drawing.Color.Navy
        Me.lblPreviousCharge.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.lblPreviousCharge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviousCharge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPreviousCharge.ForeColor = System.Drawing.Color.White
        Me.lblPreviousCharge.Location = New System.Drawing.Point(141, 0)
        Me.lblPreviousCharge.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPreviousCharge.Name = "lblPreviousCharge"
        Me.lblPreviousCharge.Size = New System.Drawing.Size(141, 20)
        Me.lblPreviousCharge.TabIndex = 2
        Me.lblPreviousCharge.Text = "前回請求額"
        Me.lblPreviousCharge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPreviousReceipt
        '
        Me.lblPreviousReceipt.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblPreviousReceipt.BorderColor = System.Drawing.Color.Navy
        Me.lblPreviousReceipt.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.lblPreviousReceipt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviousReceipt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPreviousReceipt.ForeColor = System.Drawing.Color.White
        Me.lblPreviousReceipt.Location = New System.Drawing.Point(282, 0)
        Me.lblPreviousReceipt.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPreviousReceipt.Name = "lblPreviousReceipt"
        Me.lblPreviousReceipt.Size = New System.Drawing.Size(141, 20)
        Me.lblPreviousReceipt.TabIndex = 3
        Me.lblPreviousReceipt.Text = "入金額"
        Me.lblPreviousReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCarryOver
        '
        Me.lblCarryOver.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblCarryOver.BorderColor = System.Drawing.Color.Navy
        Me.lblCarryOver.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.lblCarryOver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCarryOver.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCarryOver.ForeColor = System.Drawing.Color.White
        Me.lblCarryOver.Location = New System.Drawing.Point(564, 0)
        Me.lblCarryOver.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCarryOver.Name = "lblCarryOver"
        Me.lblCarryOver.Size = New System.Drawing.Size(141, 20)
        Me.lblCarryOver.TabIndex = 5
        Me.lblCarryOver.Text = "繰越額"
        Me.lblCarryOver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPreviousAdjustment
        '
        Me.lblPreviousAdjustment.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblPreviousAdjustment.BorderColor = System.Drawing.Color.Navy
        Me.lblPreviousAdjustment.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.lblPreviousAdjustment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviousAdjustment.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPreviousAdjustment.ForeColor = System.Drawing.Color.White
        Me.lblPreviousAdjustment.Location = New System.Drawing.Point(423, 0)
        Me.lblPreviousAdjustment.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPreviousAdjustment.Name = "lblPreviousAdjustment"
        Me.lblPreviousAdjustment.Size = New System.Drawing.Size(141, 20)
        Me.lblPreviousAdjustment.TabIndex = 4
        Me.lblPreviousAdjustment.Text = "調整額"
        Me.lblPreviousAdjustment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPresentBalance
        '
        Me.lblPresentBalance.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblPresentBalance.BorderColor = System.Drawing.Color.Navy
        Me.lblPresentBalance.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.lblPresentBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPresentBalance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPresentBalance.ForeColor = System.Drawing.Color.White
        Me.lblPresentBalance.Location = New System.Drawing.Point(705, 0)
        Me.lblPresentBalance.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPresentBalance.Name = "lblPresentBalance"
        Me.lblPresentBalance.Size = New System.Drawing.Size(144, 20)
        Me.lblPresentBalance.TabIndex = 6
        Me.lblPresentBalance.Text = "請求残高"
        Me.lblPresentBalance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.numPreviousCharge)
        Me.Panel4.Controls.Add(Me.clbPriceLayout2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(141, 20)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(141, 40)
        Me.Panel4.TabIndex = 15
        '
        'numPreviousCharge
        '
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0"
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0"
        Me.numPreviousCharge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.FieldsEditorControl).BackColor = System.Drawing.Color.White
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.None
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField4.GroupSizes = New Integer() {3, 3, 0}
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField4, NumberIntegerPartDisplayField4})
        Me.numPreviousCharge.ErrorString = Nothing
        Me.numPreviousCharge.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.numPreviousCharge.FieldName = ""
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 0
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 9
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numPreviousCharge.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPreviousCharge.Location = New System.Drawing.Point(15, 7)
        Me.numPreviousCharge.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numPreviousCharge.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numPreviousCharge.Name = "numPreviousCharge"
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.EditBase).ReadOnly = True
        Me.numPreviousCharge.ReadOnlyBackColor = System.Drawing.Color.White
        Me.numPreviousCharge.Size = New System.Drawing.Size(107, 29)
        Me.numPreviousCharge.TabIndex = 1
        Me.numPreviousCharge.TabStop = False
        Me.numPreviousCharge.UseValidator = False
        CType(Me.numPreviousCharge, GrapeCity.Win.Editors.GcNumber).Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'clbPriceLayout2
        '
        Me.clbPriceLayout2.BackColor = System.Drawing.Color.White
        Me.clbPriceLayout2.BorderColor = System.Drawing.Color.Navy
        Me.clbPriceLayout2.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.clbPriceLayout2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPriceLayout2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clbPriceLayout2.ForeColor = System.Drawing.Color.Black
        Me.clbPriceLayout2.Location = New System.Drawing.Point(0, 0)
        Me.clbPriceLayout2.Margin = New System.Windows.Forms.Padding(0)
        Me.clbPriceLayout2.Name = "clbPriceLayout2"
        Me.clbPriceLayout2.Size = New System.Drawing.Size(141, 40)
        Me.clbPriceLayout2.TabIndex = 0
        Me.clbPriceLayout2.Text = "円"
        Me.clbPriceLayout2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.numPreviousReceipt)
        Me.Panel5.Controls.Add(Me.clbPriceLayout3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(282, 20)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(141, 40)
        Me.Panel5.TabIndex = 16
        '
        'numPreviousReceipt
        '
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0"
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0"
        Me.numPreviousReceipt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.FieldsEditorControl).BackColor = System.Drawing.Color.White
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.None
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField5.GroupSizes = New Integer() {3, 3, 0}
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField5, NumberIntegerPartDisplayField5})
        Me.numPreviousReceipt.ErrorString = Nothing
        Me.numPreviousReceipt.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.numPreviousReceipt.FieldName = ""
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 0
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 9
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numPreviousReceipt.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPreviousReceipt.Location = New System.Drawing.Point(17, 7)
        Me.numPreviousReceipt.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numPreviousReceipt.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numPreviousReceipt.Name = "numPreviousReceipt"
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.EditBase).ReadOnly = True
        Me.numPreviousReceipt.ReadOnlyBackColor = System.Drawing.Color.White
        Me.numPreviousReceipt.Size = New System.Drawing.Size(108, 29)
        Me.numPreviousReceipt.TabIndex = 1
        Me.numPreviousReceipt.TabStop = False
        Me.numPreviousReceipt.UseValidator = False
        CType(Me.numPreviousReceipt, GrapeCity.Win.Editors.GcNumber).Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.numPreviousAdjustment)
        Me.Panel6.Controls.Add(Me.clbPriceLayout4)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(423, 20)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(141, 40)
        Me.Panel6.TabIndex = 17
        '
        'numPreviousAdjustment
        '
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0"
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0"
        Me.numPreviousAdjustment.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.FieldsEditorControl).BackColor = System.Drawing.Color.White
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.None
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField6.GroupSizes = New Integer() {3, 3, 0}
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField6, NumberIntegerPartDisplayField6})
        Me.numPreviousAdjustment.ErrorString = Nothing
        Me.numPreviousAdjustment.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.numPreviousAdjustment.FieldName = ""
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 0
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 9
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numPreviousAdjustment.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPreviousAdjustment.Location = New System.Drawing.Point(15, 7)
        Me.numPreviousAdjustment.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numPreviousAdjustment.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numPreviousAdjustment.Name = "numPreviousAdjustment"
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.EditBase).ReadOnly = True
        Me.numPreviousAdjustment.ReadOnlyBackColor = System.Drawing.Color.White
        Me.numPreviousAdjustment.Size = New System.Drawing.Size(112, 29)
        Me.numPreviousAdjustment.TabIndex = 1
        Me.numPreviousAdjustment.TabStop = False
        Me.numPreviousAdjustment.UseValidator = False
        CType(Me.numPreviousAdjustment, GrapeCity.Win.Editors.GcNumber).Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'clbPriceLayout4
        '
        Me.clbPriceLayout4.BackColor = System.Drawing.Color.White
        Me.clbPriceLayout4.BorderColor = System.Drawing.Color.Navy
        Me.clbPriceLayout4.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.clbPriceLayout4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPriceLayout4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clbPriceLayout4.ForeColor = System.Drawing.Color.Black
        Me.clbPriceLayout4.Location = New System.Drawing.Point(0, 0)
        Me.clbPriceLayout4.Margin = New System.Windows.Forms.Padding(0)
        Me.clbPriceLayout4.Name = "clbPriceLayout4"
        Me.clbPriceLayout4.Size = New System.Drawing.Size(141, 40)
        Me.clbPriceLayout4.TabIndex = 0
        Me.clbPriceLayout4.Text = "円"
        Me.clbPriceLayout4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.numCarryOver)
        Me.Panel7.Controls.Add(Me.clbPriceLayout5)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(564, 20)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(141, 40)
        Me.Panel7.TabIndex = 18
        '
        'numCarryOver
        '
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0"
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0"
        Me.numCarryOver.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.numCarryOver, GrapeCity.Win.Editors.FieldsEditorControl).BackColor = System.Drawing.Color.White
        CType(Me.numCarryOver, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.None
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField7.GroupSizes = New Integer() {3, 3, 0}
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField7, NumberIntegerPartDisplayField7})
        Me.numCarryOver.ErrorString = Nothing
        Me.numCarryOver.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.numCarryOver.FieldName = ""
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 0
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 9
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numCarryOver.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numCarryOver, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numCarryOver, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numCarryOver.Location = New System.Drawing.Point(14, 7)
        Me.numCarryOver.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numCarryOver.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numCarryOver.Name = "numCarryOver"
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        CType(Me.numCarryOver, GrapeCity.Win.Editors.EditBase).ReadOnly = True
        Me.numCarryOver.ReadOnlyBackColor = System.Drawing.Color.White
        Me.numCarryOver.Size = New System.Drawing.Size(109, 29)
        Me.numCarryOver.TabIndex = 1
        Me.numCarryOver.TabStop = False
        Me.numCarryOver.UseValidator = False
        CType(Me.numCarryOver, GrapeCity.Win.Editors.GcNumber).Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'clbPriceLayout5
        '
        Me.clbPriceLayout5.BackColor = System.Drawing.Color.White
        Me.clbPriceLayout5.BorderColor = System.Drawing.Color.Navy
        Me.clbPriceLayout5.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.clbPriceLayout5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPriceLayout5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clbPriceLayout5.ForeColor = System.Drawing.Color.Black
        Me.clbPriceLayout5.Location = New System.Drawing.Point(0, 0)
        Me.clbPriceLayout5.Margin = New System.Windows.Forms.Padding(0)
        Me.clbPriceLayout5.Name = "clbPriceLayout5"
        Me.clbPriceLayout5.Size = New System.Drawing.Size(141, 40)
        Me.clbPriceLayout5.TabIndex = 0
        Me.clbPriceLayout5.Text = "円"
        Me.clbPriceLayout5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.numPresentBalance)
        Me.Panel8.Controls.Add(Me.clbPriceLayout6)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(705, 20)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(144, 40)
        Me.Panel8.TabIndex = 19
        '
        'numPresentBalance
        '
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).AlternateText.DisplayNull.Text = "0"
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).AlternateText.Null.Text = "0"
        Me.numPresentBalance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.FieldsEditorControl).BackColor = System.Drawing.Color.White
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.FieldsEditorControl).BorderStyle = System.Windows.Forms.BorderStyle.None
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField8.GroupSizes = New Integer() {3, 3, 0}
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField8, NumberIntegerPartDisplayField8})
        Me.numPresentBalance.ErrorString = Nothing
        Me.numPresentBalance.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Start
        Me.numPresentBalance.FieldName = ""
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).Fields.DecimalPart.MaxDigits = 0
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.GroupSizes = New Integer() {0}
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MaxDigits = 9
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).Fields.IntegerPart.MinDigits = 1
        Me.numPresentBalance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).HighlightText = True
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.EditBase).ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPresentBalance.Location = New System.Drawing.Point(17, 7)
        Me.numPresentBalance.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numPresentBalance.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numPresentBalance.Name = "numPresentBalance"
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).PopUpCalculator.AllowPopUp = False
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.EditBase).ReadOnly = True
        Me.numPresentBalance.ReadOnlyBackColor = System.Drawing.Color.White
        Me.numPresentBalance.Size = New System.Drawing.Size(108, 29)
        Me.numPresentBalance.TabIndex = 1
        Me.numPresentBalance.TabStop = False
        Me.numPresentBalance.UseValidator = False
        CType(Me.numPresentBalance, GrapeCity.Win.Editors.GcNumber).Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'clbPriceLayout6
        '
        Me.clbPriceLayout6.BackColor = System.Drawing.Color.White
        Me.clbPriceLayout6.BorderColor = System.Drawing.Color.Navy
        Me.clbPriceLayout6.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.OnlyBottom
        Me.clbPriceLayout6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPriceLayout6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clbPriceLayout6.ForeColor = System.Drawing.Color.Black
        Me.clbPriceLayout6.Location = New System.Drawing.Point(0, 0)
        Me.clbPriceLayout6.Margin = New System.Windows.Forms.Padding(0)
        Me.clbPriceLayout6.Name = "clbPriceLayout6"
        Me.clbPriceLayout6.Size = New System.Drawing.Size(144, 40)
        Me.clbPriceLayout6.TabIndex = 0
        Me.clbPriceLayout6.Text = "円"
        Me.clbPriceLayout6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'tableNote
        '
        Me.tableNote.ColumnCount = 2
        Me.tableBase.SetColumnSpan(Me.tableNote, 3)
        Me.tableNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableNote.Controls.Add(Me.ctxtBankAccount, 0, 0)
        Me.tableNote.Controls.Add(Me.ctxtInformation, 1, 0)
        Me.tableNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableNote.Location = New System.Drawing.Point(8, 690)
        Me.tableNote.Margin = New System.Windows.Forms.Padding(0)
        Me.tableNote.Name = "tableNote"
        Me.tableNote.RowCount = 1
        Me.tableNote.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableNote.Size = New System.Drawing.Size(849, 75)
        Me.tableNote.TabIndex = 7
        '
        'tableFooter
        '
        Me.tableFooter.ColumnCount = 14
        Me.tableBase.SetColumnSpan(Me.tableFooter, 3)
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.Controls.Add(Me.btnPrevious, 1, 0)
        Me.tableFooter.Controls.Add(Me.btnClose, 13, 0)
        Me.tableFooter.Controls.Add(Me.btnRegist, 11, 0)
        Me.tableFooter.Controls.Add(Me.btnCsv, 7, 0)
        Me.tableFooter.Controls.Add(Me.btnPage, 3, 0)
        Me.tableFooter.Controls.Add(Me.btnNext, 5, 0)
        Me.tableFooter.Controls.Add(Me.btnPrint, 9, 0)
        Me.tableFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableFooter.Location = New System.Drawing.Point(8, 773)
        Me.tableFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tableFooter.Name = "tableFooter"
        Me.tableFooter.RowCount = 1
        Me.tableFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableFooter.Size = New System.Drawing.Size(849, 30)
        Me.tableFooter.TabIndex = 8
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPrevious.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnPrevious.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrevious.Location = New System.Drawing.Point(195, 0)
        Me.btnPrevious.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(90, 30)
        Me.btnPrevious.TabIndex = 0
        Me.btnPrevious.Text = "←"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.MistyRose
        Me.btnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.btnClose.Location = New System.Drawing.Point(759, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 30)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "閉じる(F12)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnRegist
        '
        Me.btnRegist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegist.BackColor = System.Drawing.Color.LightCyan
        Me.btnRegist.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnRegist.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRegist.ForeColor = System.Drawing.Color.Navy
        Me.btnRegist.Location = New System.Drawing.Point(665, 0)
        Me.btnRegist.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRegist.Name = "btnRegist"
        Me.btnRegist.Size = New System.Drawing.Size(90, 30)
        Me.btnRegist.TabIndex = 5
        Me.btnRegist.Text = "印刷（発行）"
        Me.btnRegist.UseVisualStyleBackColor = False
        '
        'btnCsv
        '
        Me.btnCsv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCsv.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCsv.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCsv.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCsv.Location = New System.Drawing.Point(477, 0)
        Me.btnCsv.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCsv.Name = "btnCsv"
        Me.btnCsv.Size = New System.Drawing.Size(90, 30)
        Me.btnCsv.TabIndex = 3
        Me.btnCsv.Text = "CSV 出力"
        Me.btnCsv.UseVisualStyleBackColor = True
        '
        'btnPage
        '
        Me.btnPage.Location = New System.Drawing.Point(289, 0)
        Me.btnPage.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPage.Name = "btnPage"
        Me.btnPage.Size = New System.Drawing.Size(90, 30)
        Me.btnPage.TabIndex = 1
        Me.btnPage.Text = "Button1"
        Me.btnPage.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnNext.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnNext.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnNext.Location = New System.Drawing.Point(383, 0)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(90, 30)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "→"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPrint.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnPrint.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(571, 0)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(90, 30)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷（仮締）"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'tableBiller
        '
        Me.tableBiller.ColumnCount = 2
        Me.tableBiller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableBiller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBiller.Controls.Add(Me.ctxtMyAddr, 0, 2)
        Me.tableBiller.Controls.Add(Me.cboBiller, 1, 0)
        Me.tableBiller.Controls.Add(Me.lblBiller, 0, 0)
        Me.tableBiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableBiller.Location = New System.Drawing.Point(577, 47)
        Me.tableBiller.Name = "tableBiller"
        Me.tableBiller.RowCount = 3
        Me.tableBase.SetRowSpan(Me.tableBiller, 2)
        Me.tableBiller.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tableBiller.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableBiller.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBiller.Size = New System.Drawing.Size(277, 114)
        Me.tableBiller.TabIndex = 4
        '
        'cboBiller
        '
        Me.cboBiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboBiller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBiller.FormattingEnabled = True
        Me.cboBiller.Location = New System.Drawing.Point(90, 0)
        Me.cboBiller.Margin = New System.Windows.Forms.Padding(0)
        Me.cboBiller.Name = "cboBiller"
        Me.cboBiller.Size = New System.Drawing.Size(187, 20)
        Me.cboBiller.TabIndex = 0
        '
        'lblBiller
        '
        Me.lblBiller.AutoSize = True
        Me.lblBiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBiller.Location = New System.Drawing.Point(3, 0)
        Me.lblBiller.Name = "lblBiller"
        Me.lblBiller.Size = New System.Drawing.Size(84, 22)
        Me.lblBiller.TabIndex = 2
        Me.lblBiller.Text = "請求元の選択"
        Me.lblBiller.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkIsHiddenPayment
        '
        Me.chkIsHiddenPayment.AutoSize = True
        Me.chkIsHiddenPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkIsHiddenPayment.Location = New System.Drawing.Point(11, 255)
        Me.chkIsHiddenPayment.Name = "chkIsHiddenPayment"
        Me.chkIsHiddenPayment.Size = New System.Drawing.Size(277, 26)
        Me.chkIsHiddenPayment.TabIndex = 11
        Me.chkIsHiddenPayment.Text = "明細の入金伝票を非表示にする"
        Me.chkIsHiddenPayment.UseVisualStyleBackColor = True
        '
        'BillDetailForm
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Graphic
        Me.ClientSize = New System.Drawing.Size(866, 811)
        Me.Controls.Add(Me.tableBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Name = "BillDetailForm"
        Me.Text = "請求明細書"
        CType(Me.ctxtMyAddr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtAccountAddr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateSubmit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tableBase.ResumeLayout(False)
        Me.tableBase.PerformLayout()
        Me.tabBillDetail.ResumeLayout(False)
        Me.tabStandard.ResumeLayout(False)
        CType(Me.multiRowDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAllDeliver.ResumeLayout(False)
        CType(Me.multiRowFull, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cgrpBestDiscount.ResumeLayout(False)
        CType(Me.numBestDiscountPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBestDiscountRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.tableHeader.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.numPresentCharge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.numPreviousCharge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        CType(Me.numPreviousReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        CType(Me.numPreviousAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        CType(Me.numCarryOver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        CType(Me.numPresentBalance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tableNote.ResumeLayout(False)
        Me.tableFooter.ResumeLayout(False)
        Me.tableBiller.ResumeLayout(False)
        Me.tableBiller.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
