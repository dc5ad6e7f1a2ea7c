<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegularSearchControl
    Inherits System.Windows.Forms.UserControl

    'Control overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegularSearchControl))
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
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.clblRiderMail = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblPeriod = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblCustomer = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblRider = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tlpPeriod = New System.Windows.Forms.TableLayoutPanel()
        Me.dtContractBegin = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.clblFromTo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.dtContractEnd = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.tlpDriver = New System.Windows.Forms.TableLayoutPanel()
        Me.cboRider = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.tlpCustomer = New System.Windows.Forms.TableLayoutPanel()
        Me.txtKokyakuName = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtTel = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblTel1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tlpType = New System.Windows.Forms.TableLayoutPanel()
        Me.cboPattern = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.tblBase.SuspendLayout()
        Me.tlpPeriod.SuspendLayout()
        CType(Me.dtContractBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtContractEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpDriver.SuspendLayout()
        Me.tlpCustomer.SuspendLayout()
        CType(Me.txtKokyakuName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpType.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblBase
        '
        Me.tblBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblBase.BackColor = System.Drawing.Color.Transparent
        Me.tblBase.BackgroundImage = CType(resources.GetObject("tblBase.BackgroundImage"), System.Drawing.Image)
        Me.tblBase.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tblBase.ColumnCount = 6
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBase.Controls.Add(Me.clblRiderMail, 1, 1)
        Me.tblBase.Controls.Add(Me.lblPeriod, 1, 3)
        Me.tblBase.Controls.Add(Me.lblCustomer, 1, 7)
        Me.tblBase.Controls.Add(Me.lblRider, 1, 5)
        Me.tblBase.Controls.Add(Me.tlpPeriod, 3, 3)
        Me.tblBase.Controls.Add(Me.tlpDriver, 3, 5)
        Me.tblBase.Controls.Add(Me.tlpCustomer, 3, 7)
        Me.tblBase.Controls.Add(Me.tlpType, 3, 1)
        Me.tblBase.Location = New System.Drawing.Point(47, 4)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 9
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.Size = New System.Drawing.Size(900, 108)
        Me.tblBase.TabIndex = 0
        '
        'clblRiderMail
        '
        Me.clblRiderMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblRiderMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblRiderMail.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblRiderMail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblRiderMail.Location = New System.Drawing.Point(40, 6)
        Me.clblRiderMail.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblRiderMail.Name = "clblRiderMail"
        Me.clblRiderMail.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblRiderMail.Size = New System.Drawing.Size(90, 20)
        Me.clblRiderMail.TabIndex = 0
        Me.clblRiderMail.Text = "種別"
        Me.clblRiderMail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeriod
        '
        Me.lblPeriod.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblPeriod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPeriod.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriod.Location = New System.Drawing.Point(40, 31)
        Me.lblPeriod.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblPeriod.Size = New System.Drawing.Size(90, 20)
        Me.lblPeriod.TabIndex = 2
        Me.lblPeriod.Text = "稼働期間"
        Me.lblPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCustomer
        '
        Me.lblCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCustomer.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomer.Location = New System.Drawing.Point(40, 81)
        Me.lblCustomer.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblCustomer.Size = New System.Drawing.Size(90, 20)
        Me.lblCustomer.TabIndex = 8
        Me.lblCustomer.Text = "顧客名カナ"
        Me.lblCustomer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRider
        '
        Me.lblRider.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblRider.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRider.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRider.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRider.Location = New System.Drawing.Point(40, 56)
        Me.lblRider.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRider.Name = "lblRider"
        Me.lblRider.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblRider.Size = New System.Drawing.Size(90, 20)
        Me.lblRider.TabIndex = 6
        Me.lblRider.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpPeriod
        '
        Me.tlpPeriod.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpPeriod.ColumnCount = 4
        Me.tlpPeriod.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpPeriod.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpPeriod.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpPeriod.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPeriod.Controls.Add(Me.dtContractBegin, 0, 0)
        Me.tlpPeriod.Controls.Add(Me.clblFromTo, 1, 0)
        Me.tlpPeriod.Controls.Add(Me.dtContractEnd, 2, 0)
        Me.tlpPeriod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPeriod.Location = New System.Drawing.Point(134, 30)
        Me.tlpPeriod.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPeriod.Name = "tlpPeriod"
        Me.tlpPeriod.RowCount = 1
        Me.tlpPeriod.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPeriod.Size = New System.Drawing.Size(636, 22)
        Me.tlpPeriod.TabIndex = 3
        '
        'dtContractBegin
        '
        Me.dtContractBegin.AlternateText.DisplayNull.Text = " "
        Me.dtContractBegin.AlternateText.Null.Text = " "
        Me.dtContractBegin.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = "/"
        DateMonthDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = "/"
        DateDayDisplayField1.ShowLeadingZero = True
        Me.dtContractBegin.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2, DateDayDisplayField1})
        Me.dtContractBegin.DisplayFormat = "yyyy/MM/dd"
        Me.dtContractBegin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtContractBegin.FieldName = "入社契約日"
        Me.dtContractBegin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Standard
        Me.dtContractBegin.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtContractBegin.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.dtContractBegin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dtContractBegin.Location = New System.Drawing.Point(0, 0)
        Me.dtContractBegin.Margin = New System.Windows.Forms.Padding(0)
        Me.dtContractBegin.Name = "dtContractBegin"
        Me.dtContractBegin.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.dtContractBegin.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay
        Me.dtContractBegin.Size = New System.Drawing.Size(110, 22)
        Me.dtContractBegin.TabIndex = 0
        Me.dtContractBegin.Value = New Date(2009, 3, 9, 17, 32, 57, 0)
        '
        'clblFromTo
        '
        Me.clblFromTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblFromTo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblFromTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblFromTo.Location = New System.Drawing.Point(110, 1)
        Me.clblFromTo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblFromTo.Name = "clblFromTo"
        Me.clblFromTo.Size = New System.Drawing.Size(30, 20)
        Me.clblFromTo.TabIndex = 1
        Me.clblFromTo.Text = "～"
        Me.clblFromTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dtContractEnd
        '
        Me.dtContractEnd.AlternateText.DisplayNull.Text = " "
        Me.dtContractEnd.AlternateText.Null.Text = " "
        Me.dtContractEnd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField3.Text = "/"
        DateMonthDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField4.Text = "/"
        DateDayDisplayField2.ShowLeadingZero = True
        Me.dtContractEnd.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField2, DateLiteralDisplayField3, DateMonthDisplayField2, DateLiteralDisplayField4, DateDayDisplayField2})
        Me.dtContractEnd.DisplayFormat = "yyyy/MM/dd"
        Me.dtContractEnd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtContractEnd.FieldName = "入社契約日"
        Me.dtContractEnd.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Standard
        Me.dtContractEnd.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtContractEnd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.dtContractEnd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dtContractEnd.Location = New System.Drawing.Point(140, 0)
        Me.dtContractEnd.Margin = New System.Windows.Forms.Padding(0)
        Me.dtContractEnd.Name = "dtContractEnd"
        Me.dtContractEnd.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.dtContractEnd.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay
        Me.dtContractEnd.Size = New System.Drawing.Size(110, 22)
        Me.dtContractEnd.TabIndex = 2
        Me.dtContractEnd.Value = New Date(2009, 3, 9, 17, 32, 57, 0)
        '
        'tlpDriver
        '
        Me.tlpDriver.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpDriver.ColumnCount = 2
        Me.tlpDriver.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.tlpDriver.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDriver.Controls.Add(Me.cboRider, 0, 0)
        Me.tlpDriver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDriver.Location = New System.Drawing.Point(134, 55)
        Me.tlpDriver.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDriver.Name = "tlpDriver"
        Me.tlpDriver.RowCount = 1
        Me.tlpDriver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDriver.Size = New System.Drawing.Size(636, 22)
        Me.tlpDriver.TabIndex = 7
        '
        'cboRider
        '
        Me.cboRider.DisplayMember = "Id"
        Me.cboRider.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboRider.DropDownHeight = 600
        Me.cboRider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRider.DropDownWidth = 280
        Me.cboRider.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Other
        Me.cboRider.FieldName = ""
        Me.cboRider.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Standard
        Me.cboRider.FormattingEnabled = True
        Me.cboRider.HasBlank = True
        Me.cboRider.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboRider.IntegralHeight = False
        Me.cboRider.ItemID = Nothing
        Me.cboRider.Location = New System.Drawing.Point(0, 0)
        Me.cboRider.Margin = New System.Windows.Forms.Padding(0)
        Me.cboRider.MaxDropDownItems = 20
        Me.cboRider.Name = "cboRider"
        Me.cboRider.Size = New System.Drawing.Size(250, 20)
        Me.cboRider.TabIndex = 0
        Me.cboRider.ValueMember = "DriverId"
        '
        'tlpCustomer
        '
        Me.tlpCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpCustomer.ColumnCount = 4
        Me.tlpCustomer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.tlpCustomer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCustomer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpCustomer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCustomer.Controls.Add(Me.txtKokyakuName, 0, 0)
        Me.tlpCustomer.Controls.Add(Me.txtTel, 2, 0)
        Me.tlpCustomer.Controls.Add(Me.clblTel1, 1, 0)
        Me.tlpCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCustomer.Location = New System.Drawing.Point(134, 80)
        Me.tlpCustomer.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpCustomer.Name = "tlpCustomer"
        Me.tlpCustomer.RowCount = 1
        Me.tlpCustomer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCustomer.Size = New System.Drawing.Size(636, 22)
        Me.tlpCustomer.TabIndex = 9
        '
        'txtKokyakuName
        '
        Me.txtKokyakuName.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKokyakuName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtKokyakuName.DropDown.AllowDrop = False
        Me.txtKokyakuName.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKokyakuName.EllipsisString = "..."
        Me.txtKokyakuName.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Other
        Me.txtKokyakuName.FieldName = Nothing
        Me.txtKokyakuName.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Standard
        Me.txtKokyakuName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKokyakuName.Format = "ＫAa9"
        Me.txtKokyakuName.HighlightText = True
        Me.txtKokyakuName.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.txtKokyakuName.Location = New System.Drawing.Point(0, 0)
        Me.txtKokyakuName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtKokyakuName.MaxLength = 60
        Me.txtKokyakuName.Name = "txtKokyakuName"
        Me.txtKokyakuName.Size = New System.Drawing.Size(250, 22)
        Me.txtKokyakuName.TabIndex = 0
        '
        'txtTel
        '
        Me.txtTel.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTel.DropDown.AllowDrop = False
        Me.txtTel.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTel.EllipsisString = "..."
        Me.txtTel.FieldName = "TEL"
        Me.txtTel.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Standard
        Me.txtTel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel.Format = "9"
        Me.txtTel.HighlightText = True
        Me.txtTel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel.Location = New System.Drawing.Point(290, 0)
        Me.txtTel.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTel.MaxLength = 11
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(100, 22)
        Me.txtTel.TabIndex = 2
        '
        'clblTel1
        '
        Me.clblTel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTel1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTel1.Location = New System.Drawing.Point(250, 1)
        Me.clblTel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.clblTel1.Name = "clblTel1"
        Me.clblTel1.Size = New System.Drawing.Size(40, 20)
        Me.clblTel1.TabIndex = 1
        Me.clblTel1.Text = "TEL"
        Me.clblTel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpType
        '
        Me.tlpType.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpType.ColumnCount = 2
        Me.tlpType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.tlpType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpType.Controls.Add(Me.cboPattern, 0, 0)
        Me.tlpType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpType.Location = New System.Drawing.Point(134, 5)
        Me.tlpType.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpType.Name = "tlpType"
        Me.tlpType.RowCount = 1
        Me.tlpType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpType.Size = New System.Drawing.Size(636, 22)
        Me.tlpType.TabIndex = 1
        '
        'cboPattern
        '
        Me.cboPattern.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboPattern.DropDownHeight = 600
        Me.cboPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPattern.DropDownWidth = 280
        Me.cboPattern.FieldName = Nothing
        Me.cboPattern.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Standard
        Me.cboPattern.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboPattern.FormattingEnabled = True
        Me.cboPattern.IntegralHeight = False
        Me.cboPattern.ItemID = Nothing
        Me.cboPattern.Location = New System.Drawing.Point(0, 0)
        Me.cboPattern.Margin = New System.Windows.Forms.Padding(0)
        Me.cboPattern.MaxDropDownItems = 25
        Me.cboPattern.Name = "cboPattern"
        Me.cboPattern.Size = New System.Drawing.Size(250, 21)
        Me.cboPattern.TabIndex = 0
        '
        'RegularSearchControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.tblBase)
        Me.Name = "RegularSearchControl"
        Me.Size = New System.Drawing.Size(995, 116)
        Me.tblBase.ResumeLayout(False)
        Me.tlpPeriod.ResumeLayout(False)
        CType(Me.dtContractBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtContractEnd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpDriver.ResumeLayout(False)
        Me.tlpCustomer.ResumeLayout(False)
        CType(Me.txtKokyakuName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cboRider As Belmeren.dss.Business.BizComboBox
    Private WithEvents txtKokyakuName As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents txtTel As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents dtContractBegin As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents dtContractEnd As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents lblRider As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblRiderMail As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents lblPeriod As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblFromTo As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents lblCustomer As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblTel1 As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpCustomer As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpDriver As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpPeriod As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpType As System.Windows.Forms.TableLayoutPanel
    Private WithEvents cboPattern As Belmeren.dss.Business.BizComboBox

End Class
