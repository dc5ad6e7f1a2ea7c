Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Controls2.Common
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.ComponentModel
Imports GrapeCity.Win.MultiRow


Partial Class BillTotalSearchForm
    Inherits BaseBillingForm


    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    '詳細を表示するには上の + 記号をクリックします
    ' フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Private WithEvents tableBase As System.Windows.Forms.TableLayoutPanel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BillTotalSearchForm))
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Me.tableBase = New System.Windows.Forms.TableLayoutPanel
        Me.tableSearch = New System.Windows.Forms.TableLayoutPanel
        Me.cdtSubmitEndDate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.cdtSubmitBeginDate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.clblFromTo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cbtnClear = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnSearch = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.lblGroupCode = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblSubmitPeliod = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cboGroupCode = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.btnGroupCode = New Belmeren.dss.Business.SearchButton(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cMultiRow = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.BillingTotalTemplate1 = New Belmeren.dss.Business.BillTotalTemplate
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel
        Me.btnDetail = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.lblMessage = New System.Windows.Forms.Label
        Me.tableBase.SuspendLayout()
        Me.tableSearch.SuspendLayout()
        CType(Me.cdtSubmitEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cdtSubmitBeginDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'tableBase
        '
        Me.tableBase.ColumnCount = 3
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Controls.Add(Me.tableSearch, 1, 1)
        Me.tableBase.Controls.Add(Me.cMultiRow, 1, 5)
        Me.tableBase.Controls.Add(Me.tlpFooter, 1, 7)
        Me.tableBase.Controls.Add(Me.lblMessage, 1, 3)
        Me.tableBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableBase.Location = New System.Drawing.Point(0, 0)
        Me.tableBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tableBase.Name = "tableBase"
        Me.tableBase.RowCount = 9
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Size = New System.Drawing.Size(684, 548)
        Me.tableBase.TabIndex = 0
        '
        'tableSearch
        '
        Me.tableSearch.BackgroundImage = My.Resources.Resources.bill_total_search_back_01
        Me.tableSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tableSearch.ColumnCount = 10
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tableSearch.Controls.Add(Me.cdtSubmitEndDate, 5, 2)
        Me.tableSearch.Controls.Add(Me.cdtSubmitBeginDate, 2, 2)
        Me.tableSearch.Controls.Add(Me.clblFromTo, 4, 2)
        Me.tableSearch.Controls.Add(Me.cbtnClear, 8, 5)
        Me.tableSearch.Controls.Add(Me.btnSearch, 8, 0)
        Me.tableSearch.Controls.Add(Me.lblGroupCode, 1, 6)
        Me.tableSearch.Controls.Add(Me.clblSubmitPeliod, 1, 2)
        Me.tableSearch.Controls.Add(Me.cboGroupCode, 2, 6)
        Me.tableSearch.Controls.Add(Me.btnGroupCode, 3, 6)
        Me.tableSearch.Controls.Add(Me.Label1, 4, 6)
        Me.tableSearch.Controls.Add(Me.Label2, 6, 2)
        Me.tableSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableSearch.Location = New System.Drawing.Point(8, 8)
        Me.tableSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.tableSearch.Name = "tableSearch"
        Me.tableSearch.RowCount = 9
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableSearch.Size = New System.Drawing.Size(668, 66)
        Me.tableSearch.TabIndex = 0
        '
        'cdtSubmitEndDate
        '
        Me.cdtSubmitEndDate.AlternateText.DisplayNull.Text = " "
        Me.cdtSubmitEndDate.AlternateText.Null.Text = " "
        Me.cdtSubmitEndDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = "/"
        DateMonthDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = "/"
        DateDayDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField3.Text = " ("
        DateWeekdayDisplayField1.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Ddd
        DateLiteralDisplayField4.Text = ")"
        Me.cdtSubmitEndDate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2, DateDayDisplayField1, DateLiteralDisplayField3, DateWeekdayDisplayField1, DateLiteralDisplayField4})
        Me.cdtSubmitEndDate.DisplayFormat = "yyyy/MM/dd (ddd)"
        Me.cdtSubmitEndDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cdtSubmitEndDate.FieldGroupType = Common.GroupTypes.Header
        Me.cdtSubmitEndDate.FieldName = "発行期間終了日"
        Me.cdtSubmitEndDate.FieldType = Common.FieldTypes.[Date]
        Me.cdtSubmitEndDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cdtSubmitEndDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.cdtSubmitEndDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cdtSubmitEndDate.Location = New System.Drawing.Point(320, 10)
        Me.cdtSubmitEndDate.Margin = New System.Windows.Forms.Padding(0)
        Me.cdtSubmitEndDate.Name = "cdtSubmitEndDate"
        Me.cdtSubmitEndDate.Padding = New System.Windows.Forms.Padding(4, 1, 1, 1)
        Me.cdtSubmitEndDate.RecommendedValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.cdtSubmitEndDate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay
        Me.cdtSubmitEndDate.Size = New System.Drawing.Size(120, 20)
        Me.cdtSubmitEndDate.TabIndex = 1
        Me.cdtSubmitEndDate.Value = New Date(2009, 3, 2, 19, 14, 0, 0)
        '
        'cdtSubmitBeginDate
        '
        Me.cdtSubmitBeginDate.AlternateText.DisplayNull.Text = " "
        Me.cdtSubmitBeginDate.AlternateText.Null.Text = " "
        Me.tableSearch.SetColumnSpan(Me.cdtSubmitBeginDate, 2)
        Me.cdtSubmitBeginDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField5.Text = "/"
        DateMonthDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField6.Text = "/"
        DateDayDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField7.Text = " ("
        DateWeekdayDisplayField2.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Ddd
        DateLiteralDisplayField8.Text = ")"
        Me.cdtSubmitBeginDate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField2, DateLiteralDisplayField5, DateMonthDisplayField2, DateLiteralDisplayField6, DateDayDisplayField2, DateLiteralDisplayField7, DateWeekdayDisplayField2, DateLiteralDisplayField8})
        Me.cdtSubmitBeginDate.DisplayFormat = "yyyy/MM/dd (ddd)"
        Me.cdtSubmitBeginDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cdtSubmitBeginDate.FieldGroupType = Common.GroupTypes.Header
        Me.cdtSubmitBeginDate.FieldName = "発行期間開始日"
        Me.cdtSubmitBeginDate.FieldType = Common.FieldTypes.[Date]
        Me.cdtSubmitBeginDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cdtSubmitBeginDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.cdtSubmitBeginDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cdtSubmitBeginDate.Location = New System.Drawing.Point(160, 10)
        Me.cdtSubmitBeginDate.Margin = New System.Windows.Forms.Padding(0)
        Me.cdtSubmitBeginDate.Name = "cdtSubmitBeginDate"
        Me.cdtSubmitBeginDate.Padding = New System.Windows.Forms.Padding(4, 1, 1, 1)
        Me.cdtSubmitBeginDate.RecommendedValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.cdtSubmitBeginDate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay
        Me.cdtSubmitBeginDate.Size = New System.Drawing.Size(120, 20)
        Me.cdtSubmitBeginDate.TabIndex = 0
        Me.cdtSubmitBeginDate.Value = New Date(2009, 3, 2, 19, 14, 0, 0)
        '
        'clblFromTo
        '
        Me.clblFromTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblFromTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblFromTo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblFromTo.Location = New System.Drawing.Point(280, 11)
        Me.clblFromTo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblFromTo.Name = "clblFromTo"
        Me.clblFromTo.Size = New System.Drawing.Size(40, 18)
        Me.clblFromTo.TabIndex = 0
        Me.clblFromTo.Text = "～"
        Me.clblFromTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbtnClear
        '
        Me.cbtnClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnClear.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnClear.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbtnClear.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClear.Location = New System.Drawing.Point(538, 34)
        Me.cbtnClear.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnClear.Name = "cbtnClear"
        Me.tableSearch.SetRowSpan(Me.cbtnClear, 4)
        Me.cbtnClear.Size = New System.Drawing.Size(90, 30)
        Me.cbtnClear.TabIndex = 4
        Me.cbtnClear.Text = "クリア(F4)"
        Me.cbtnClear.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSearch.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnSearch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(538, 2)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearch.Name = "btnSearch"
        Me.tableSearch.SetRowSpan(Me.btnSearch, 4)
        Me.btnSearch.Size = New System.Drawing.Size(90, 30)
        Me.btnSearch.TabIndex = 3
        Me.btnSearch.Text = "検索(F3)"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'lblGroupCode
        '
        Me.lblGroupCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblGroupCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGroupCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGroupCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroupCode.Location = New System.Drawing.Point(40, 37)
        Me.lblGroupCode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGroupCode.Name = "lblGroupCode"
        Me.lblGroupCode.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblGroupCode.Size = New System.Drawing.Size(120, 18)
        Me.lblGroupCode.TabIndex = 0
        Me.lblGroupCode.Text = "顧客グループコード"
        Me.lblGroupCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblSubmitPeliod
        '
        Me.clblSubmitPeliod.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblSubmitPeliod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblSubmitPeliod.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblSubmitPeliod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblSubmitPeliod.Location = New System.Drawing.Point(40, 11)
        Me.clblSubmitPeliod.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblSubmitPeliod.Name = "clblSubmitPeliod"
        Me.clblSubmitPeliod.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblSubmitPeliod.Size = New System.Drawing.Size(120, 18)
        Me.clblSubmitPeliod.TabIndex = 0
        Me.clblSubmitPeliod.Text = "請求期間"
        Me.clblSubmitPeliod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboGroupCode
        '
        Me.cboGroupCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboGroupCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupCode.FieldName = "顧客グループコード"
        Me.cboGroupCode.FieldType = Common.FieldTypes.[Date]
        Me.cboGroupCode.FormattingEnabled = True
        Me.cboGroupCode.HasBlank = True
        Me.cboGroupCode.ItemID = Nothing
        Me.cboGroupCode.Location = New System.Drawing.Point(160, 36)
        Me.cboGroupCode.Margin = New System.Windows.Forms.Padding(0)
        Me.cboGroupCode.MaxDropDownItems = 25
        Me.cboGroupCode.Name = "cboGroupCode"
        Me.cboGroupCode.SchMasterData = Common.SearchMaster.Company
        Me.cboGroupCode.Size = New System.Drawing.Size(100, 20)
        Me.cboGroupCode.TabIndex = 2
        '
        'btnGroupCode
        '
        Me.btnGroupCode.BackColor = System.Drawing.SystemColors.Control
        Me.btnGroupCode.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnGroupCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGroupCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGroupCode.Image = CType(resources.GetObject("btnGroupCode.Image"), System.Drawing.Image)
        Me.btnGroupCode.Location = New System.Drawing.Point(260, 36)
        Me.btnGroupCode.Margin = New System.Windows.Forms.Padding(0)
        Me.btnGroupCode.Name = "btnGroupCode"
        Me.btnGroupCode.Size = New System.Drawing.Size(20, 20)
        Me.btnGroupCode.TabIndex = 5
        Me.btnGroupCode.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tableSearch.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(280, 37)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(254, 18)
        Me.Label1.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(440, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 18)
        Me.Label2.TabIndex = 7
        '
        'cMultiRow
        '
        Me.cMultiRow.AllowUserToAddRows = False
        Me.cMultiRow.AllowUserToDeleteRows = False
        Me.cMultiRow.AllowUserToResize = False
        Me.cMultiRow.AllowUserToZoom = False
        CellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cMultiRow.AlternatingRowsDefaultCellStyle = CellStyle2
        Me.cMultiRow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cMultiRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cMultiRow.Location = New System.Drawing.Point(8, 122)
        Me.cMultiRow.Margin = New System.Windows.Forms.Padding(0)
        Me.cMultiRow.MultiSelect = False
        Me.cMultiRow.Name = "cMultiRow"
        Me.cMultiRow.ReadOnly = True
        Me.cMultiRow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.cMultiRow.Size = New System.Drawing.Size(668, 380)
        Me.cMultiRow.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.cMultiRow.TabIndex = 0
        Me.cMultiRow.Template = Me.BillingTotalTemplate1
        Me.cMultiRow.UseAlternatingRowsCellStyle = True
        Me.cMultiRow.ViewMode = GrapeCity.Win.MultiRow.ViewMode.Row
        '
        'tlpFooter
        '
        Me.tlpFooter.ColumnCount = 4
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.Controls.Add(Me.btnDetail, 1, 0)
        Me.tlpFooter.Controls.Add(Me.btnClose, 3, 0)
        Me.tlpFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFooter.Location = New System.Drawing.Point(8, 510)
        Me.tlpFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFooter.Name = "tlpFooter"
        Me.tlpFooter.RowCount = 1
        Me.tlpFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.Size = New System.Drawing.Size(668, 30)
        Me.tlpFooter.TabIndex = 0
        '
        'btnDetail
        '
        Me.btnDetail.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDetail.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDetail.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDetail.Location = New System.Drawing.Point(474, 0)
        Me.btnDetail.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.Size = New System.Drawing.Size(93, 30)
        Me.btnDetail.TabIndex = 0
        Me.btnDetail.Text = "詳細表示(F11)"
        Me.btnDetail.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.MistyRose
        Me.btnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.btnClose.Location = New System.Drawing.Point(575, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(93, 30)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる(F12)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.ForeColor = System.Drawing.Color.Crimson
        Me.lblMessage.Location = New System.Drawing.Point(11, 80)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(662, 36)
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.Text = "期間内に発行した請求を顧客グループごとに合算して表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「請求金額」は、期間内における各顧客の 「{0}" & _
            "」 を合計して表示します。"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BillTotalingSearchForm
        '
        Me.ClientSize = New System.Drawing.Size(684, 548)
        Me.Controls.Add(Me.tableBase)
        Me.Name = "BillTotalingSearchForm"
        Me.Text = "合算請求書発行"
        Me.tableBase.ResumeLayout(False)
        Me.tableBase.PerformLayout()
        Me.tableSearch.ResumeLayout(False)
        Me.tableSearch.PerformLayout()
        CType(Me.cdtSubmitEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cdtSubmitBeginDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tableSearch As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnClose As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnDetail As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cMultiRow As Belmeren.Tools.Controls2.ExGcMultiRow
    Private WithEvents lblGroupCode As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblSubmitPeliod As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents btnSearch As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtnClear As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cdtSubmitEndDate As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents cdtSubmitBeginDate As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents clblFromTo As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents cboGroupCode As BizComboBox
    Private WithEvents btnGroupCode As SearchButton
    Private WithEvents BillingTotalTemplate1 As BillTotalTemplate
    Private WithEvents lblMessage As System.Windows.Forms.Label

End Class
