<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BillSearchForm
    Inherits Belmeren.dss.Business.BaseBillingForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim DateYearDisplayField1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMonthDisplayField1 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateDayDisplayField1 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DateLiteralDisplayField3 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateWeekdayDisplayField1 As GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField = New GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField
        Dim DateLiteralDisplayField4 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateYearDisplayField2 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField5 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMonthDisplayField2 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField6 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateDayDisplayField2 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DateLiteralDisplayField7 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateWeekdayDisplayField2 As GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField = New GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField
        Dim DateLiteralDisplayField8 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateYearDisplayField3 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField9 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMonthDisplayField3 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField10 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateDayDisplayField3 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DateLiteralDisplayField11 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateWeekdayDisplayField3 As GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField = New GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField
        Dim DateLiteralDisplayField12 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuAllChecked = New System.Windows.Forms.ToolStripMenuItem
        Me.menuAllUnchecked = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cMultiRow = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.BillSubmitTemplate = New Belmeren.dss.Business.BillSubmitTemplate
        Me.btnRegistAll = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cdtEndDate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.cdtBeginDate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.clblPeriod = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblCodeFromTo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cboCutoffDate = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.dtSubmitDate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.lblSubmitDate = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.btnSearch = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnPrintAll = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel
        Me.cbtnDetail = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtnOutCsv = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.tlpSearch = New System.Windows.Forms.TableLayoutPanel
        Me.lblPreviousInfo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tlpPreviews = New System.Windows.Forms.TableLayoutPanel
        Me.lblPreOperationDate = New System.Windows.Forms.Label
        Me.lblPreCutoffDate = New System.Windows.Forms.Label
        Me.lblPreCutoffDateTitle = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblPreBillPariodTitle = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblPreBillPariod = New System.Windows.Forms.Label
        Me.lblPreOperationDateTitle = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tlpCondition = New System.Windows.Forms.TableLayoutPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.clblKokyakuCD = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtCustomerCodeFrom = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.cbtnCustomerCodeFrom = New Belmeren.dss.Business.BizButtonCustomerCode
        Me.clblDateFromTo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtCustomerCodeTo = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.cbtnCustomerCodeTo = New Belmeren.dss.Business.BizButtonCustomerCode
        Me.Label3 = New System.Windows.Forms.Label
        Me.clblCutoff = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblCondition = New System.Windows.Forms.Label
        Me.tlpBillType = New System.Windows.Forms.TableLayoutPanel
        Me.chkHasReceipt = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkHasSales = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkHasBalance = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel
        Me.cbtnClear = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.lblBiller = New System.Windows.Forms.Label
        Me.tableBiller = New System.Windows.Forms.TableLayoutPanel
        Me.cboBiller = New System.Windows.Forms.ComboBox
        Me.lblBillerInfo = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.cMultiRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cdtEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cdtBeginDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblBase.SuspendLayout()
        Me.tlpFooter.SuspendLayout()
        Me.tlpSearch.SuspendLayout()
        Me.tlpPreviews.SuspendLayout()
        Me.tlpCondition.SuspendLayout()
        CType(Me.ctxtCustomerCodeFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtCustomerCodeTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpBillType.SuspendLayout()
        Me.tlpButtons.SuspendLayout()
        Me.tableBiller.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAllChecked, Me.menuAllUnchecked})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(137, 48)
        '
        'menuAllChecked
        '
        Me.menuAllChecked.Name = "menuAllChecked"
        Me.menuAllChecked.Size = New System.Drawing.Size(136, 22)
        Me.menuAllChecked.Text = "すべてチェック"
        '
        'menuAllUnchecked
        '
        Me.menuAllUnchecked.Name = "menuAllUnchecked"
        Me.menuAllUnchecked.Size = New System.Drawing.Size(136, 22)
        Me.menuAllUnchecked.Text = "すべて解除"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'cMultiRow
        '
        Me.cMultiRow.AllowUserToAddRows = False
        Me.cMultiRow.AllowUserToDeleteRows = False
        Me.cMultiRow.AllowUserToResize = False
        Me.cMultiRow.AllowUserToZoom = False
        CellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cMultiRow.AlternatingRowsDefaultCellStyle = CellStyle1
        Me.cMultiRow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cMultiRow.ContextMenuStrip = Me.ContextMenuStrip1
        Me.cMultiRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cMultiRow.Location = New System.Drawing.Point(8, 178)
        Me.cMultiRow.Margin = New System.Windows.Forms.Padding(0)
        Me.cMultiRow.MultiSelect = False
        Me.cMultiRow.Name = "cMultiRow"
        Me.cMultiRow.ReadOnly = True
        Me.cMultiRow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.cMultiRow.Size = New System.Drawing.Size(1048, 641)
        Me.cMultiRow.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.cMultiRow.TabIndex = 1
        Me.cMultiRow.TabStop = False
        Me.cMultiRow.Template = Me.BillSubmitTemplate
        Me.ToolTip1.SetToolTip(Me.cMultiRow, "請求一覧を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "請求期間内にすでに発行済みの請求がある場合、請求は赤文字で表示されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "請求期間が重複" & _
            "してないか、請求履歴画面で確認してください。")
        Me.cMultiRow.UseAlternatingRowsCellStyle = True
        Me.cMultiRow.ViewMode = GrapeCity.Win.MultiRow.ViewMode.Row
        '
        'btnRegistAll
        '
        Me.btnRegistAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRegistAll.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnRegistAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRegistAll.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRegistAll.Location = New System.Drawing.Point(664, 0)
        Me.btnRegistAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRegistAll.Name = "btnRegistAll"
        Me.btnRegistAll.Size = New System.Drawing.Size(93, 30)
        Me.btnRegistAll.TabIndex = 1
        Me.btnRegistAll.Text = "一括発行(F8)"
        Me.ToolTip1.SetToolTip(Me.btnRegistAll, _
                "チェックされている請求を一括発行します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "本機能では、印刷と登録を同時に行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "印刷は「標準のプリンタ」" & _
                "に出力し、プレビューは表示されません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また期間内に未請求・未確定の伝票が存在する場合、請求の発行に失敗しますのでご注意ください。")
        Me.btnRegistAll.UseVisualStyleBackColor = True
        '
        'cdtEndDate
        '
        Me.cdtEndDate.AlternateText.DisplayNull.Text = " "
        Me.cdtEndDate.AlternateText.Null.Text = " "
        Me.tlpCondition.SetColumnSpan(Me.cdtEndDate, 2)
        Me.cdtEndDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = "/"
        DateMonthDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = "/"
        DateDayDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField3.Text = " ("
        DateWeekdayDisplayField1.Pattern = GrapeCity.Win.Editors.WeekdayPattern.OneKanji
        DateLiteralDisplayField4.Text = ")"
        Me.cdtEndDate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2, DateDayDisplayField1, DateLiteralDisplayField3, DateWeekdayDisplayField1, DateLiteralDisplayField4})
        Me.cdtEndDate.DisplayFormat = "yyyy/MM/dd (ddd)"
        Me.cdtEndDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cdtEndDate.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Infomation
        Me.cdtEndDate.FieldName = "終了年月日"
        Me.cdtEndDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Free
        Me.cdtEndDate.FocusBackColor = System.Drawing.Color.Empty
        Me.cdtEndDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cdtEndDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.cdtEndDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cdtEndDate.Location = New System.Drawing.Point(208, 24)
        Me.cdtEndDate.Margin = New System.Windows.Forms.Padding(0)
        Me.cdtEndDate.Name = "cdtEndDate"
        Me.cdtEndDate.Padding = New System.Windows.Forms.Padding(5, 1, 1, 1)
        Me.cdtEndDate.ReadOnlyBackColor = System.Drawing.Color.Empty
        Me.cdtEndDate.RecommendedValue = New Date(9999, 12, 31, 23, 59, 59, 0)
        Me.cdtEndDate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.FocusedAndReadOnlyWithoutLiterals
        Me.cdtEndDate.Size = New System.Drawing.Size(114, 20)
        Me.cdtEndDate.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.cdtEndDate, "請求を期間で検索します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "起動時は、最後に請求した期間が設定されています。")
        Me.cdtEndDate.Value = New Date(2009, 3, 2, 19, 15, 15, 0)
        '
        'cdtBeginDate
        '
        Me.cdtBeginDate.AlternateText.DisplayNull.Text = " "
        Me.cdtBeginDate.AlternateText.Null.Text = " "
        Me.tlpCondition.SetColumnSpan(Me.cdtBeginDate, 2)
        Me.cdtBeginDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField5.Text = "/"
        DateMonthDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField6.Text = "/"
        DateDayDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField7.Text = " ("
        DateWeekdayDisplayField2.Pattern = GrapeCity.Win.Editors.WeekdayPattern.OneKanji
        DateLiteralDisplayField8.Text = ")"
        Me.cdtBeginDate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField2, DateLiteralDisplayField5, DateMonthDisplayField2, DateLiteralDisplayField6, DateDayDisplayField2, DateLiteralDisplayField7, DateWeekdayDisplayField2, DateLiteralDisplayField8})
        Me.cdtBeginDate.DisplayFormat = "yyyy/MM/dd (ddd)"
        Me.cdtBeginDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cdtBeginDate.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Infomation
        Me.cdtBeginDate.FieldName = "開始年月日"
        Me.cdtBeginDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Free
        Me.cdtBeginDate.FocusBackColor = System.Drawing.Color.Empty
        Me.cdtBeginDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cdtBeginDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.cdtBeginDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cdtBeginDate.Location = New System.Drawing.Point(70, 24)
        Me.cdtBeginDate.Margin = New System.Windows.Forms.Padding(0)
        Me.cdtBeginDate.Name = "cdtBeginDate"
        Me.cdtBeginDate.Padding = New System.Windows.Forms.Padding(5, 1, 1, 1)
        Me.cdtBeginDate.ReadOnlyBackColor = System.Drawing.Color.Empty
        Me.cdtBeginDate.RecommendedValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.cdtBeginDate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.FocusedAndReadOnlyWithoutLiterals
        Me.cdtBeginDate.Size = New System.Drawing.Size(114, 20)
        Me.cdtBeginDate.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.cdtBeginDate, "請求を期間で検索します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "起動時は、最後に請求した期間が設定されています。")
        Me.cdtBeginDate.Value = New Date(2009, 3, 2, 19, 14, 0, 0)
        '
        'clblPeriod
        '
        Me.clblPeriod.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblPeriod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblPeriod.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblPeriod.Location = New System.Drawing.Point(0, 24)
        Me.clblPeriod.Margin = New System.Windows.Forms.Padding(0)
        Me.clblPeriod.Name = "clblPeriod"
        Me.clblPeriod.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblPeriod.Size = New System.Drawing.Size(70, 20)
        Me.clblPeriod.TabIndex = 10
        Me.clblPeriod.Text = "請求期間"
        Me.clblPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.clblPeriod, "請求を期間で検索します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "起動時は、最後に請求した期間が設定されています。")
        '
        'clblCodeFromTo
        '
        Me.clblCodeFromTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCodeFromTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCodeFromTo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCodeFromTo.Location = New System.Drawing.Point(184, 24)
        Me.clblCodeFromTo.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCodeFromTo.Name = "clblCodeFromTo"
        Me.clblCodeFromTo.Size = New System.Drawing.Size(24, 20)
        Me.clblCodeFromTo.TabIndex = 12
        Me.clblCodeFromTo.Text = "～"
        Me.clblCodeFromTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.clblCodeFromTo, "請求を期間で検索します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "起動時は、最後に請求した期間が設定されています。")
        '
        'cboCutoffDate
        '
        Me.cboCutoffDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboCutoffDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCutoffDate.DropDownHeight = 200
        Me.cboCutoffDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCutoffDate.FieldName = "締め日"
        Me.cboCutoffDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Free
        Me.cboCutoffDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCutoffDate.FormattingEnabled = True
        Me.cboCutoffDate.IntegralHeight = False
        Me.cboCutoffDate.ItemID = Nothing
        Me.cboCutoffDate.Location = New System.Drawing.Point(362, 24)
        Me.cboCutoffDate.Margin = New System.Windows.Forms.Padding(0)
        Me.cboCutoffDate.MaxDropDownItems = 20
        Me.cboCutoffDate.Name = "cboCutoffDate"
        Me.cboCutoffDate.Size = New System.Drawing.Size(40, 20)
        Me.cboCutoffDate.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.cboCutoffDate, "請求を締日で検索します。")
        Me.cboCutoffDate.UserDisplayItems = ",5,10,15,20,25,末"
        Me.cboCutoffDate.UserValueItems = "0,5,10,15,20,25,30"
        '
        'dtSubmitDate
        '
        Me.dtSubmitDate.AlternateText.DisplayNull.Text = " "
        Me.dtSubmitDate.AlternateText.Null.Text = " "
        Me.dtSubmitDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tlpCondition.SetColumnSpan(Me.dtSubmitDate, 2)
        Me.dtSubmitDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField3.ShowLeadingZero = True
        DateLiteralDisplayField9.Text = "/"
        DateMonthDisplayField3.ShowLeadingZero = True
        DateLiteralDisplayField10.Text = "/"
        DateDayDisplayField3.ShowLeadingZero = True
        DateLiteralDisplayField11.Text = " ("
        DateWeekdayDisplayField3.Pattern = GrapeCity.Win.Editors.WeekdayPattern.OneKanji
        DateLiteralDisplayField12.Text = ")"
        Me.dtSubmitDate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField3, DateLiteralDisplayField9, DateMonthDisplayField3, DateLiteralDisplayField10, DateDayDisplayField3, DateLiteralDisplayField11, DateWeekdayDisplayField3, DateLiteralDisplayField12})
        Me.dtSubmitDate.DisplayFormat = "yyyy/MM/dd (ddd)"
        Me.dtSubmitDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtSubmitDate.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Infomation
        Me.dtSubmitDate.FieldName = "開始年月日"
        Me.dtSubmitDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Free
        Me.dtSubmitDate.FocusBackColor = System.Drawing.Color.Empty
        Me.dtSubmitDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtSubmitDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.dtSubmitDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dtSubmitDate.Location = New System.Drawing.Point(472, 24)
        Me.dtSubmitDate.Margin = New System.Windows.Forms.Padding(0)
        Me.dtSubmitDate.Name = "dtSubmitDate"
        Me.dtSubmitDate.Padding = New System.Windows.Forms.Padding(5, 1, 1, 1)
        Me.dtSubmitDate.ReadOnlyBackColor = System.Drawing.Color.Empty
        Me.dtSubmitDate.RecommendedValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtSubmitDate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.FocusedAndReadOnlyWithoutLiterals
        Me.dtSubmitDate.SingleBorderColor = System.Drawing.Color.DarkGray
        Me.dtSubmitDate.Size = New System.Drawing.Size(114, 20)
        Me.dtSubmitDate.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.dtSubmitDate, "請求書の発行日を設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "起動時は、前回最後に発行した年月日が設定されています。")
        Me.dtSubmitDate.Value = New Date(2009, 3, 2, 19, 14, 0, 0)
        '
        'lblSubmitDate
        '
        Me.lblSubmitDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblSubmitDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSubmitDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSubmitDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubmitDate.Location = New System.Drawing.Point(402, 24)
        Me.lblSubmitDate.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubmitDate.Name = "lblSubmitDate"
        Me.lblSubmitDate.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblSubmitDate.Size = New System.Drawing.Size(70, 20)
        Me.lblSubmitDate.TabIndex = 8
        Me.lblSubmitDate.Text = "発行日"
        Me.lblSubmitDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.lblSubmitDate, "請求書の発行日を設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "起動時は、前回最後に発行した年月日が設定されています。")
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSearch.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(3, 0)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(93, 30)
        Me.btnSearch.TabIndex = 0
        Me.btnSearch.Text = "検索(F3)"
        Me.ToolTip1.SetToolTip(Me.btnSearch, "まだ発行されてない請求を検索します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "請求期間内にすでに発行済みの請求がある場合、請求は赤文字で表示されます。")
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPrintAll
        '
        Me.btnPrintAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPrintAll.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnPrintAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPrintAll.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrintAll.Location = New System.Drawing.Point(536, 0)
        Me.btnPrintAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrintAll.Name = "btnPrintAll"
        Me.btnPrintAll.Size = New System.Drawing.Size(124, 30)
        Me.btnPrintAll.TabIndex = 4
        Me.btnPrintAll.Text = "一括印刷 (仮締) (F7)"
        Me.ToolTip1.SetToolTip(Me.btnPrintAll, _
                "チェックされている請求を一括印刷します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "仮締め用のため、本機能は印刷のみ行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "なお印刷は「標準のプリンタ」に出力し、プレビューは表示されません。")
        Me.btnPrintAll.UseVisualStyleBackColor = True
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 3
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.Controls.Add(Me.cMultiRow, 1, 6)
        Me.tblBase.Controls.Add(Me.tlpFooter, 1, 8)
        Me.tblBase.Controls.Add(Me.tlpSearch, 1, 1)
        Me.tblBase.Controls.Add(Me.Label1, 1, 3)
        Me.tblBase.Controls.Add(Me.Label4, 1, 4)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 10
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 126.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.Size = New System.Drawing.Size(1064, 865)
        Me.tblBase.TabIndex = 0
        '
        'tlpFooter
        '
        Me.tlpFooter.ColumnCount = 10
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.Controls.Add(Me.btnPrintAll, 1, 0)
        Me.tlpFooter.Controls.Add(Me.cbtnDetail, 7, 0)
        Me.tlpFooter.Controls.Add(Me.cbtnOutCsv, 5, 0)
        Me.tlpFooter.Controls.Add(Me.btnRegistAll, 3, 0)
        Me.tlpFooter.Controls.Add(Me.cbtnClose, 9, 0)
        Me.tlpFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFooter.Location = New System.Drawing.Point(8, 827)
        Me.tlpFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFooter.Name = "tlpFooter"
        Me.tlpFooter.RowCount = 1
        Me.tlpFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.Size = New System.Drawing.Size(1048, 30)
        Me.tlpFooter.TabIndex = 2
        '
        'cbtnDetail
        '
        Me.cbtnDetail.BackColor = System.Drawing.Color.LightCyan
        Me.cbtnDetail.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtnDetail.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnDetail.ForeColor = System.Drawing.Color.Navy
        Me.cbtnDetail.Location = New System.Drawing.Point(858, 0)
        Me.cbtnDetail.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnDetail.Name = "cbtnDetail"
        Me.cbtnDetail.Size = New System.Drawing.Size(93, 30)
        Me.cbtnDetail.TabIndex = 0
        Me.cbtnDetail.Text = "詳細表示(F11)"
        Me.cbtnDetail.UseVisualStyleBackColor = False
        '
        'cbtnOutCsv
        '
        Me.cbtnOutCsv.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnOutCsv.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnOutCsv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtnOutCsv.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnOutCsv.Location = New System.Drawing.Point(761, 0)
        Me.cbtnOutCsv.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnOutCsv.Name = "cbtnOutCsv"
        Me.cbtnOutCsv.Size = New System.Drawing.Size(93, 30)
        Me.cbtnOutCsv.TabIndex = 2
        Me.cbtnOutCsv.Text = "CSV保存(F9)"
        Me.cbtnOutCsv.UseVisualStyleBackColor = True
        Me.cbtnOutCsv.Visible = False
        '
        'cbtnClose
        '
        Me.cbtnClose.BackColor = System.Drawing.Color.MistyRose
        Me.cbtnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.cbtnClose.Location = New System.Drawing.Point(955, 0)
        Me.cbtnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnClose.Name = "cbtnClose"
        Me.cbtnClose.Size = New System.Drawing.Size(93, 30)
        Me.cbtnClose.TabIndex = 3
        Me.cbtnClose.Text = "閉じる(F12)"
        Me.cbtnClose.UseVisualStyleBackColor = False
        '
        'tlpSearch
        '
        Me.tlpSearch.BackgroundImage = My.Resources.Resources.bill_statement_search_back_
        Me.tlpSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tlpSearch.ColumnCount = 6
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpSearch.Controls.Add(Me.lblPreviousInfo, 1, 1)
        Me.tlpSearch.Controls.Add(Me.tlpPreviews, 3, 1)
        Me.tlpSearch.Controls.Add(Me.tlpCondition, 3, 3)
        Me.tlpSearch.Controls.Add(Me.lblCondition, 1, 3)
        Me.tlpSearch.Controls.Add(Me.tlpBillType, 3, 7)
        Me.tlpSearch.Controls.Add(Me.tlpButtons, 4, 1)
        Me.tlpSearch.Controls.Add(Me.lblBiller, 1, 9)
        Me.tlpSearch.Controls.Add(Me.tableBiller, 3, 9)
        Me.tlpSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSearch.Location = New System.Drawing.Point(8, 8)
        Me.tlpSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSearch.Name = "tlpSearch"
        Me.tlpSearch.RowCount = 11
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.Size = New System.Drawing.Size(1048, 126)
        Me.tlpSearch.TabIndex = 0
        '
        'lblPreviousInfo
        '
        Me.lblPreviousInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblPreviousInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviousInfo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPreviousInfo.Location = New System.Drawing.Point(50, 4)
        Me.lblPreviousInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPreviousInfo.Name = "lblPreviousInfo"
        Me.lblPreviousInfo.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblPreviousInfo.Size = New System.Drawing.Size(100, 20)
        Me.lblPreviousInfo.TabIndex = 0
        Me.lblPreviousInfo.Text = "前回発行状況"
        Me.lblPreviousInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpPreviews
        '
        Me.tlpPreviews.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpPreviews.ColumnCount = 7
        Me.tlpPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 210.0!))
        Me.tlpPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPreviews.Controls.Add(Me.lblPreOperationDate, 5, 0)
        Me.tlpPreviews.Controls.Add(Me.lblPreCutoffDate, 1, 0)
        Me.tlpPreviews.Controls.Add(Me.lblPreCutoffDateTitle, 0, 0)
        Me.tlpPreviews.Controls.Add(Me.lblPreBillPariodTitle, 2, 0)
        Me.tlpPreviews.Controls.Add(Me.lblPreBillPariod, 3, 0)
        Me.tlpPreviews.Controls.Add(Me.lblPreOperationDateTitle, 4, 0)
        Me.tlpPreviews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPreviews.Location = New System.Drawing.Point(154, 4)
        Me.tlpPreviews.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPreviews.Name = "tlpPreviews"
        Me.tlpPreviews.RowCount = 1
        Me.tlpPreviews.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPreviews.Size = New System.Drawing.Size(744, 20)
        Me.tlpPreviews.TabIndex = 1
        '
        'lblPreOperationDate
        '
        Me.lblPreOperationDate.BackColor = System.Drawing.Color.AliceBlue
        Me.lblPreOperationDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPreOperationDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreOperationDate.Location = New System.Drawing.Point(413, 0)
        Me.lblPreOperationDate.Name = "lblPreOperationDate"
        Me.lblPreOperationDate.Size = New System.Drawing.Size(114, 20)
        Me.lblPreOperationDate.TabIndex = 5
        Me.lblPreOperationDate.Text = "yyyy年mm月dd日"
        Me.lblPreOperationDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPreCutoffDate
        '
        Me.lblPreCutoffDate.BackColor = System.Drawing.Color.AliceBlue
        Me.lblPreCutoffDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPreCutoffDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreCutoffDate.Location = New System.Drawing.Point(43, 0)
        Me.lblPreCutoffDate.Name = "lblPreCutoffDate"
        Me.lblPreCutoffDate.Size = New System.Drawing.Size(34, 20)
        Me.lblPreCutoffDate.TabIndex = 1
        Me.lblPreCutoffDate.Text = "99"
        Me.lblPreCutoffDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPreCutoffDateTitle
        '
        Me.lblPreCutoffDateTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblPreCutoffDateTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreCutoffDateTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPreCutoffDateTitle.Location = New System.Drawing.Point(3, 0)
        Me.lblPreCutoffDateTitle.Name = "lblPreCutoffDateTitle"
        Me.lblPreCutoffDateTitle.Size = New System.Drawing.Size(34, 20)
        Me.lblPreCutoffDateTitle.TabIndex = 0
        Me.lblPreCutoffDateTitle.Text = "締日"
        Me.lblPreCutoffDateTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreBillPariodTitle
        '
        Me.lblPreBillPariodTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblPreBillPariodTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreBillPariodTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPreBillPariodTitle.Location = New System.Drawing.Point(83, 0)
        Me.lblPreBillPariodTitle.Name = "lblPreBillPariodTitle"
        Me.lblPreBillPariodTitle.Size = New System.Drawing.Size(64, 20)
        Me.lblPreBillPariodTitle.TabIndex = 2
        Me.lblPreBillPariodTitle.Text = "請求期間"
        Me.lblPreBillPariodTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreBillPariod
        '
        Me.lblPreBillPariod.BackColor = System.Drawing.Color.AliceBlue
        Me.lblPreBillPariod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPreBillPariod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreBillPariod.Location = New System.Drawing.Point(153, 0)
        Me.lblPreBillPariod.Name = "lblPreBillPariod"
        Me.lblPreBillPariod.Size = New System.Drawing.Size(204, 20)
        Me.lblPreBillPariod.TabIndex = 3
        Me.lblPreBillPariod.Text = "yyyy年mm月dd日～yyyy年mm月dd日"
        Me.lblPreBillPariod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPreOperationDateTitle
        '
        Me.lblPreOperationDateTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblPreOperationDateTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreOperationDateTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPreOperationDateTitle.Location = New System.Drawing.Point(363, 0)
        Me.lblPreOperationDateTitle.Name = "lblPreOperationDateTitle"
        Me.lblPreOperationDateTitle.Size = New System.Drawing.Size(44, 20)
        Me.lblPreOperationDateTitle.TabIndex = 4
        Me.lblPreOperationDateTitle.Text = "処理日"
        Me.lblPreOperationDateTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpCondition
        '
        Me.tlpCondition.BackColor = System.Drawing.Color.Transparent
        Me.tlpCondition.ColumnCount = 12
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCondition.Controls.Add(Me.Label2, 11, 2)
        Me.tlpCondition.Controls.Add(Me.clblKokyakuCD, 0, 0)
        Me.tlpCondition.Controls.Add(Me.ctxtCustomerCodeFrom, 1, 0)
        Me.tlpCondition.Controls.Add(Me.cbtnCustomerCodeFrom, 2, 0)
        Me.tlpCondition.Controls.Add(Me.clblDateFromTo, 3, 0)
        Me.tlpCondition.Controls.Add(Me.ctxtCustomerCodeTo, 4, 0)
        Me.tlpCondition.Controls.Add(Me.cbtnCustomerCodeTo, 5, 0)
        Me.tlpCondition.Controls.Add(Me.Label3, 6, 0)
        Me.tlpCondition.Controls.Add(Me.clblPeriod, 0, 2)
        Me.tlpCondition.Controls.Add(Me.cdtBeginDate, 1, 2)
        Me.tlpCondition.Controls.Add(Me.clblCodeFromTo, 3, 2)
        Me.tlpCondition.Controls.Add(Me.cdtEndDate, 4, 2)
        Me.tlpCondition.Controls.Add(Me.clblCutoff, 6, 2)
        Me.tlpCondition.Controls.Add(Me.cboCutoffDate, 7, 2)
        Me.tlpCondition.Controls.Add(Me.dtSubmitDate, 9, 2)
        Me.tlpCondition.Controls.Add(Me.lblSubmitDate, 8, 2)
        Me.tlpCondition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCondition.Location = New System.Drawing.Point(154, 28)
        Me.tlpCondition.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpCondition.Name = "tlpCondition"
        Me.tlpCondition.RowCount = 3
        Me.tlpSearch.SetRowSpan(Me.tlpCondition, 3)
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCondition.Size = New System.Drawing.Size(744, 44)
        Me.tlpCondition.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(586, 24)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(158, 20)
        Me.Label2.TabIndex = 0
        '
        'clblKokyakuCD
        '
        Me.clblKokyakuCD.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblKokyakuCD.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblKokyakuCD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblKokyakuCD.Location = New System.Drawing.Point(0, 0)
        Me.clblKokyakuCD.Margin = New System.Windows.Forms.Padding(0)
        Me.clblKokyakuCD.Name = "clblKokyakuCD"
        Me.clblKokyakuCD.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblKokyakuCD.Size = New System.Drawing.Size(70, 20)
        Me.clblKokyakuCD.TabIndex = 1
        Me.clblKokyakuCD.Text = "顧客コード"
        Me.clblKokyakuCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtCustomerCodeFrom
        '
        Me.ctxtCustomerCodeFrom.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.ctxtCustomerCodeFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtCustomerCodeFrom.DropDown.AllowDrop = False
        Me.ctxtCustomerCodeFrom.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtCustomerCodeFrom.EllipsisString = "..."
        Me.ctxtCustomerCodeFrom.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Infomation
        Me.ctxtCustomerCodeFrom.FieldName = Nothing
        Me.ctxtCustomerCodeFrom.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Free
        Me.ctxtCustomerCodeFrom.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtCustomerCodeFrom.Format = "9A"
        Me.ctxtCustomerCodeFrom.HighlightText = True
        Me.ctxtCustomerCodeFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ctxtCustomerCodeFrom.Location = New System.Drawing.Point(70, 0)
        Me.ctxtCustomerCodeFrom.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtCustomerCodeFrom.MaxLength = 10
        Me.ctxtCustomerCodeFrom.Name = "ctxtCustomerCodeFrom"
        Me.ctxtCustomerCodeFrom.Padding = New System.Windows.Forms.Padding(5, 1, 1, 1)
        Me.ctxtCustomerCodeFrom.Size = New System.Drawing.Size(74, 20)
        Me.ctxtCustomerCodeFrom.TabIndex = 2
        Me.ctxtCustomerCodeFrom.Text = "9999999999"
        '
        'cbtnCustomerCodeFrom
        '
        Me.cbtnCustomerCodeFrom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnCustomerCodeFrom.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnCustomerCodeFrom.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnCustomerCodeFrom.Location = New System.Drawing.Point(144, 0)
        Me.cbtnCustomerCodeFrom.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnCustomerCodeFrom.Name = "cbtnCustomerCodeFrom"
        Me.cbtnCustomerCodeFrom.OperatorInfo = Nothing
        Me.cbtnCustomerCodeFrom.Size = New System.Drawing.Size(40, 20)
        Me.cbtnCustomerCodeFrom.TabIndex = 3
        Me.cbtnCustomerCodeFrom.Text = "選択"
        Me.cbtnCustomerCodeFrom.UseVisualStyleBackColor = True
        '
        'clblDateFromTo
        '
        Me.clblDateFromTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblDateFromTo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblDateFromTo.Location = New System.Drawing.Point(184, 0)
        Me.clblDateFromTo.Margin = New System.Windows.Forms.Padding(0)
        Me.clblDateFromTo.Name = "clblDateFromTo"
        Me.clblDateFromTo.Size = New System.Drawing.Size(24, 20)
        Me.clblDateFromTo.TabIndex = 4
        Me.clblDateFromTo.Text = "～"
        Me.clblDateFromTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctxtCustomerCodeTo
        '
        Me.ctxtCustomerCodeTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.ctxtCustomerCodeTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtCustomerCodeTo.DropDown.AllowDrop = False
        Me.ctxtCustomerCodeTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtCustomerCodeTo.EllipsisString = "..."
        Me.ctxtCustomerCodeTo.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Infomation
        Me.ctxtCustomerCodeTo.FieldName = Nothing
        Me.ctxtCustomerCodeTo.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Free
        Me.ctxtCustomerCodeTo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtCustomerCodeTo.Format = "9A"
        Me.ctxtCustomerCodeTo.HighlightText = True
        Me.ctxtCustomerCodeTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ctxtCustomerCodeTo.Location = New System.Drawing.Point(208, 0)
        Me.ctxtCustomerCodeTo.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtCustomerCodeTo.MaxLength = 10
        Me.ctxtCustomerCodeTo.Name = "ctxtCustomerCodeTo"
        Me.ctxtCustomerCodeTo.Padding = New System.Windows.Forms.Padding(5, 1, 1, 1)
        Me.ctxtCustomerCodeTo.Size = New System.Drawing.Size(74, 20)
        Me.ctxtCustomerCodeTo.TabIndex = 5
        Me.ctxtCustomerCodeTo.Text = "9999999999"
        '
        'cbtnCustomerCodeTo
        '
        Me.cbtnCustomerCodeTo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnCustomerCodeTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnCustomerCodeTo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnCustomerCodeTo.Location = New System.Drawing.Point(282, 0)
        Me.cbtnCustomerCodeTo.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnCustomerCodeTo.Name = "cbtnCustomerCodeTo"
        Me.cbtnCustomerCodeTo.OperatorInfo = Nothing
        Me.cbtnCustomerCodeTo.Size = New System.Drawing.Size(40, 20)
        Me.cbtnCustomerCodeTo.TabIndex = 6
        Me.cbtnCustomerCodeTo.Text = "選択"
        Me.cbtnCustomerCodeTo.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpCondition.SetColumnSpan(Me.Label3, 6)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(322, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(422, 20)
        Me.Label3.TabIndex = 7
        '
        'clblCutoff
        '
        Me.clblCutoff.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCutoff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCutoff.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCutoff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblCutoff.Location = New System.Drawing.Point(322, 24)
        Me.clblCutoff.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCutoff.Name = "clblCutoff"
        Me.clblCutoff.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblCutoff.Size = New System.Drawing.Size(40, 20)
        Me.clblCutoff.TabIndex = 14
        Me.clblCutoff.Text = "締"
        Me.clblCutoff.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCondition
        '
        Me.lblCondition.AutoSize = True
        Me.lblCondition.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblCondition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCondition.Location = New System.Drawing.Point(50, 28)
        Me.lblCondition.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.tlpSearch.SetRowSpan(Me.lblCondition, 5)
        Me.lblCondition.Size = New System.Drawing.Size(100, 68)
        Me.lblCondition.TabIndex = 3
        Me.lblCondition.Text = "検索条件"
        Me.lblCondition.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpBillType
        '
        Me.tlpBillType.ColumnCount = 3
        Me.tlpBillType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.0!))
        Me.tlpBillType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.tlpBillType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpBillType.Controls.Add(Me.chkHasReceipt, 2, 0)
        Me.tlpBillType.Controls.Add(Me.chkHasSales, 0, 0)
        Me.tlpBillType.Controls.Add(Me.chkHasBalance, 1, 0)
        Me.tlpBillType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBillType.Location = New System.Drawing.Point(154, 76)
        Me.tlpBillType.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpBillType.Name = "tlpBillType"
        Me.tlpBillType.RowCount = 1
        Me.tlpBillType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBillType.Size = New System.Drawing.Size(744, 20)
        Me.tlpBillType.TabIndex = 6
        '
        'chkHasReceipt
        '
        Me.chkHasReceipt.AutoSize = True
        Me.chkHasReceipt.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkHasReceipt.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkHasReceipt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkHasReceipt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkHasReceipt.Location = New System.Drawing.Point(446, 0)
        Me.chkHasReceipt.Margin = New System.Windows.Forms.Padding(0)
        Me.chkHasReceipt.Name = "chkHasReceipt"
        Me.chkHasReceipt.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.chkHasReceipt.Size = New System.Drawing.Size(298, 20)
        Me.chkHasReceipt.TabIndex = 2
        Me.chkHasReceipt.Text = "請求期間内に入金があった顧客"
        Me.chkHasReceipt.UseVisualStyleBackColor = False
        '
        'chkHasSales
        '
        Me.chkHasSales.AutoSize = True
        Me.chkHasSales.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkHasSales.Checked = True
        Me.chkHasSales.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHasSales.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkHasSales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkHasSales.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkHasSales.Location = New System.Drawing.Point(0, 0)
        Me.chkHasSales.Margin = New System.Windows.Forms.Padding(0)
        Me.chkHasSales.Name = "chkHasSales"
        Me.chkHasSales.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.chkHasSales.Size = New System.Drawing.Size(238, 20)
        Me.chkHasSales.TabIndex = 0
        Me.chkHasSales.Text = "請求期間内に売上があった顧客"
        Me.chkHasSales.UseVisualStyleBackColor = False
        '
        'chkHasBalance
        '
        Me.chkHasBalance.AutoSize = True
        Me.chkHasBalance.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.chkHasBalance.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkHasBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkHasBalance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkHasBalance.Location = New System.Drawing.Point(238, 0)
        Me.chkHasBalance.Margin = New System.Windows.Forms.Padding(0)
        Me.chkHasBalance.Name = "chkHasBalance"
        Me.chkHasBalance.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.chkHasBalance.Size = New System.Drawing.Size(208, 20)
        Me.chkHasBalance.TabIndex = 1
        Me.chkHasBalance.Text = "請求残高が残っている顧客"
        Me.chkHasBalance.UseVisualStyleBackColor = False
        '
        'tlpButtons
        '
        Me.tlpButtons.BackColor = System.Drawing.Color.Transparent
        Me.tlpButtons.ColumnCount = 3
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpButtons.Controls.Add(Me.cbtnClear, 1, 2)
        Me.tlpButtons.Controls.Add(Me.btnSearch, 1, 0)
        Me.tlpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpButtons.Location = New System.Drawing.Point(898, 4)
        Me.tlpButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 4
        Me.tlpSearch.SetRowSpan(Me.tlpButtons, 9)
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(100, 116)
        Me.tlpButtons.TabIndex = 8
        '
        'cbtnClear
        '
        Me.cbtnClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnClear.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnClear.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClear.Location = New System.Drawing.Point(3, 34)
        Me.cbtnClear.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnClear.Name = "cbtnClear"
        Me.cbtnClear.Size = New System.Drawing.Size(93, 30)
        Me.cbtnClear.TabIndex = 1
        Me.cbtnClear.Text = "クリア(F4)"
        Me.cbtnClear.UseVisualStyleBackColor = True
        '
        'lblBiller
        '
        Me.lblBiller.AutoSize = True
        Me.lblBiller.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblBiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBiller.Location = New System.Drawing.Point(50, 100)
        Me.lblBiller.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBiller.Name = "lblBiller"
        Me.lblBiller.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblBiller.Size = New System.Drawing.Size(100, 20)
        Me.lblBiller.TabIndex = 9
        Me.lblBiller.Text = "請求元の選択"
        Me.lblBiller.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tableBiller
        '
        Me.tableBiller.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tableBiller.ColumnCount = 2
        Me.tableBiller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 360.0!))
        Me.tableBiller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBiller.Controls.Add(Me.cboBiller, 0, 0)
        Me.tableBiller.Controls.Add(Me.lblBillerInfo, 1, 0)
        Me.tableBiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableBiller.Location = New System.Drawing.Point(154, 100)
        Me.tableBiller.Margin = New System.Windows.Forms.Padding(0)
        Me.tableBiller.Name = "tableBiller"
        Me.tableBiller.RowCount = 1
        Me.tableBiller.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBiller.Size = New System.Drawing.Size(744, 20)
        Me.tableBiller.TabIndex = 10
        '
        'cboBiller
        '
        Me.cboBiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboBiller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBiller.FormattingEnabled = True
        Me.cboBiller.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboBiller.Location = New System.Drawing.Point(0, 0)
        Me.cboBiller.Margin = New System.Windows.Forms.Padding(0)
        Me.cboBiller.Name = "cboBiller"
        Me.cboBiller.Size = New System.Drawing.Size(360, 20)
        Me.cboBiller.TabIndex = 0
        '
        'lblBillerInfo
        '
        Me.lblBillerInfo.AutoSize = True
        Me.lblBillerInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBillerInfo.Location = New System.Drawing.Point(363, 0)
        Me.lblBillerInfo.Name = "lblBillerInfo"
        Me.lblBillerInfo.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.lblBillerInfo.Size = New System.Drawing.Size(378, 20)
        Me.lblBillerInfo.TabIndex = 1
        Me.lblBillerInfo.Text = "請求元が複数ある場合、一括印刷 (発行) 時の請求元を変更できます。"
        Me.lblBillerInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.ForeColor = System.Drawing.Color.Crimson
        Me.Label1.Location = New System.Drawing.Point(11, 138)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1042, 18)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "注1 ： 「請求明細の遷移」 や 「一括印刷」 は、並び替えた順番になります。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.ForeColor = System.Drawing.Color.Crimson
        Me.Label4.Location = New System.Drawing.Point(11, 156)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(1042, 18)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "注2 ： チェックした請求が 「一括印刷」 「一括発行」 の対象となります。 グリッド（表）上で右クリックし 「すべてチェック」 をクリックすると全請求をチェック出来ます。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BillSearchForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1064, 865)
        Me.Controls.Add(Me.tblBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Name = "BillSearchForm"
        Me.Text = "請求書発行"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.cMultiRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cdtEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cdtBeginDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        Me.tlpFooter.ResumeLayout(False)
        Me.tlpSearch.ResumeLayout(False)
        Me.tlpSearch.PerformLayout()
        Me.tlpPreviews.ResumeLayout(False)
        Me.tlpCondition.ResumeLayout(False)
        CType(Me.ctxtCustomerCodeFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtCustomerCodeTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpBillType.ResumeLayout(False)
        Me.tlpBillType.PerformLayout()
        Me.tlpButtons.ResumeLayout(False)
        Me.tableBiller.ResumeLayout(False)
        Me.tableBiller.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSearch As Belmeren.Tools.Controls2.ExButton
    Friend WithEvents cbtnClear As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnRegistAll As Belmeren.Tools.Controls2.ExButton
    Private WithEvents lblPreOperationDate As System.Windows.Forms.Label
    Private WithEvents lblPreBillPariod As System.Windows.Forms.Label
    Private WithEvents lblPreCutoffDate As System.Windows.Forms.Label
    Private WithEvents lblPreviousInfo As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents lblPreOperationDateTitle As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents lblPreBillPariodTitle As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents lblPreCutoffDateTitle As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblPeriod As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblDateFromTo As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblCodeFromTo As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblKokyakuCD As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblCutoff As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents cbtnCustomerCodeTo As BizButtonCustomerCode
    Private WithEvents cbtnCustomerCodeFrom As BizButtonCustomerCode
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents cbtnDetail As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtnOutCsv As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtnClose As Belmeren.Tools.Controls2.ExButton
    Private WithEvents chkHasReceipt As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents chkHasBalance As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents chkHasSales As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents cdtEndDate As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents cdtBeginDate As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents ctxtCustomerCodeTo As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents ctxtCustomerCodeFrom As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents cboCutoffDate As BizComboBox
    Private WithEvents cMultiRow As Belmeren.Tools.Controls2.ExGcMultiRow
    Friend WithEvents tlpPreviews As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpSearch As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents tlpBillType As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpCondition As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents lblSubmitDate As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents dtSubmitDate As Belmeren.Tools.Controls2.ExGcDate
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents menuAllChecked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuAllUnchecked As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private WithEvents BillSubmitTemplate As BillSubmitTemplate
    Private WithEvents btnPrintAll As Belmeren.Tools.Controls2.ExButton
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblBiller As System.Windows.Forms.Label
    Private WithEvents tableBiller As System.Windows.Forms.TableLayoutPanel
    Private WithEvents cboBiller As System.Windows.Forms.ComboBox
    Private WithEvents lblBillerInfo As System.Windows.Forms.Label

End Class
