<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentControl
    Inherits System.Windows.Forms.UserControl

    'Form overrides dispose to clean up the component list.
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
        Dim Label1 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Dim Label5 As System.Windows.Forms.Label
        Dim Label6 As System.Windows.Forms.Label
        Dim Label7 As System.Windows.Forms.Label
        Dim Label8 As System.Windows.Forms.Label
        Dim Label9 As System.Windows.Forms.Label
        Dim Label10 As System.Windows.Forms.Label
        Dim Label11 As System.Windows.Forms.Label
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberDecimalSeparatorDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField
        Dim NumberDecimalPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.tlpPaymentWay = New System.Windows.Forms.TableLayoutPanel
        Me.rdoCash = New Belmeren.Tools.Controls2.ExRadioButton
        Me.rdoMonthlyCharge = New Belmeren.Tools.Controls2.ExRadioButton
        Me.rdoMonthlyCollect = New Belmeren.Tools.Controls2.ExRadioButton
        Me.rdoCredit = New Belmeren.Tools.Controls2.ExRadioButton
        Me.rdoDeferredCharge = New Belmeren.Tools.Controls2.ExRadioButton
        Me.tlpDay = New System.Windows.Forms.TableLayoutPanel
        Me.numCutOff = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPayment = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.txtSite = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.tlpDiscount = New System.Windows.Forms.TableLayoutPanel
        Me.numDiscount = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPrice = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Label1 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        Label4 = New System.Windows.Forms.Label
        Label5 = New System.Windows.Forms.Label
        Label6 = New System.Windows.Forms.Label
        Label7 = New System.Windows.Forms.Label
        Label8 = New System.Windows.Forms.Label
        Label9 = New System.Windows.Forms.Label
        Label10 = New System.Windows.Forms.Label
        Label11 = New System.Windows.Forms.Label
        Me.tblBase.SuspendLayout()
        Me.tlpPaymentWay.SuspendLayout()
        Me.tlpDay.SuspendLayout()
        CType(Me.numCutOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpDiscount.SuspendLayout()
        CType(Me.numDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Label1.Location = New System.Drawing.Point(0, 8)
        Label1.Margin = New System.Windows.Forms.Padding(0)
        Label1.Name = "Label1"
        Label1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label1.Size = New System.Drawing.Size(132, 30)
        Label1.TabIndex = 0
        Label1.Text = "支払方法"
        Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Label2.Location = New System.Drawing.Point(0, 46)
        Label2.Margin = New System.Windows.Forms.Padding(0)
        Label2.Name = "Label2"
        Label2.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label2.Size = New System.Drawing.Size(132, 22)
        Label2.TabIndex = 1
        Label2.Text = "締日"
        Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Label3.Location = New System.Drawing.Point(63, 0)
        Label3.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(27, 22)
        Label3.TabIndex = 1
        Label3.Text = "日"
        Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Label4.Location = New System.Drawing.Point(93, 0)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(54, 22)
        Label4.TabIndex = 2
        Label4.Text = "支払日"
        Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Label5.AutoSize = True
        Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Label5.Location = New System.Drawing.Point(213, 0)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(24, 22)
        Label5.TabIndex = 4
        Label5.Text = "日"
        Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Label6.AutoSize = True
        Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Label6.Location = New System.Drawing.Point(243, 0)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(64, 22)
        Label6.TabIndex = 5
        Label6.Text = "支払サイト"
        Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Label7.Location = New System.Drawing.Point(373, 0)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(24, 22)
        Label7.TabIndex = 7
        Label7.Text = "月"
        Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Label8.Location = New System.Drawing.Point(93, 0)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(54, 22)
        Label8.TabIndex = 0
        Label8.Text = "割引率"
        Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Label9.AutoSize = True
        Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Label9.Location = New System.Drawing.Point(213, 0)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(24, 22)
        Label9.TabIndex = 2
        Label9.Text = "％"
        Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Label10.AutoSize = True
        Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Label10.Location = New System.Drawing.Point(243, 0)
        Label10.Name = "Label10"
        Label10.Size = New System.Drawing.Size(64, 22)
        Label10.TabIndex = 3
        Label10.Text = "値引額"
        Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Label11.AutoSize = True
        Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Label11.Location = New System.Drawing.Point(373, 0)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(24, 22)
        Label11.TabIndex = 5
        Label11.Text = "円"
        Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 2
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Controls.Add(Label1, 0, 1)
        Me.tblBase.Controls.Add(Label2, 0, 3)
        Me.tblBase.Controls.Add(Me.tlpPaymentWay, 1, 1)
        Me.tblBase.Controls.Add(Me.tlpDay, 1, 3)
        Me.tblBase.Controls.Add(Me.tlpDiscount, 1, 5)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 7
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Size = New System.Drawing.Size(642, 140)
        Me.tblBase.TabIndex = 0
        '
        'tlpPaymentWay
        '
        Me.tlpPaymentWay.ColumnCount = 6
        Me.tlpPaymentWay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpPaymentWay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpPaymentWay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpPaymentWay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpPaymentWay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpPaymentWay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPaymentWay.Controls.Add(Me.rdoCash, 0, 0)
        Me.tlpPaymentWay.Controls.Add(Me.rdoMonthlyCharge, 1, 0)
        Me.tlpPaymentWay.Controls.Add(Me.rdoMonthlyCollect, 2, 0)
        Me.tlpPaymentWay.Controls.Add(Me.rdoCredit, 3, 0)
        Me.tlpPaymentWay.Controls.Add(Me.rdoDeferredCharge, 4, 0)
        Me.tlpPaymentWay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPaymentWay.Location = New System.Drawing.Point(132, 8)
        Me.tlpPaymentWay.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPaymentWay.Name = "tlpPaymentWay"
        Me.tlpPaymentWay.RowCount = 1
        Me.tlpPaymentWay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPaymentWay.Size = New System.Drawing.Size(510, 30)
        Me.tlpPaymentWay.TabIndex = 1
        '
        'rdoCash
        '
        Me.rdoCash.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoCash.AutoSize = True
        Me.rdoCash.BackColor = System.Drawing.Color.AliceBlue
        Me.rdoCash.Checked = True
        Me.rdoCash.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoCash.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoCash.ForeColor = System.Drawing.SystemColors.Highlight
        Me.rdoCash.Location = New System.Drawing.Point(0, 0)
        Me.rdoCash.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoCash.Name = "rdoCash"
        Me.rdoCash.Size = New System.Drawing.Size(85, 30)
        Me.rdoCash.TabIndex = 0
        Me.rdoCash.TabStop = True
        Me.rdoCash.Text = "現　金"
        Me.rdoCash.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoCash.UseVisualStyleBackColor = True
        '
        'rdoMonthlyCharge
        '
        Me.rdoMonthlyCharge.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoMonthlyCharge.AutoSize = True
        Me.rdoMonthlyCharge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoMonthlyCharge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoMonthlyCharge.Location = New System.Drawing.Point(85, 0)
        Me.rdoMonthlyCharge.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoMonthlyCharge.Name = "rdoMonthlyCharge"
        Me.rdoMonthlyCharge.Size = New System.Drawing.Size(85, 30)
        Me.rdoMonthlyCharge.TabIndex = 1
        Me.rdoMonthlyCharge.Text = "月極 （請求）"
        Me.rdoMonthlyCharge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoMonthlyCharge.UseVisualStyleBackColor = True
        '
        'rdoMonthlyCollect
        '
        Me.rdoMonthlyCollect.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoMonthlyCollect.AutoSize = True
        Me.rdoMonthlyCollect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoMonthlyCollect.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoMonthlyCollect.Location = New System.Drawing.Point(170, 0)
        Me.rdoMonthlyCollect.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoMonthlyCollect.Name = "rdoMonthlyCollect"
        Me.rdoMonthlyCollect.Size = New System.Drawing.Size(85, 30)
        Me.rdoMonthlyCollect.TabIndex = 2
        Me.rdoMonthlyCollect.Text = "月極 （集金）"
        Me.rdoMonthlyCollect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoMonthlyCollect.UseVisualStyleBackColor = True
        '
        'rdoCredit
        '
        Me.rdoCredit.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoCredit.AutoSize = True
        Me.rdoCredit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoCredit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoCredit.Location = New System.Drawing.Point(255, 0)
        Me.rdoCredit.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoCredit.Name = "rdoCredit"
        Me.rdoCredit.Size = New System.Drawing.Size(85, 30)
        Me.rdoCredit.TabIndex = 3
        Me.rdoCredit.Text = "クレジット"
        Me.rdoCredit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoCredit.UseVisualStyleBackColor = True
        '
        'rdoDeferredCharge
        '
        Me.rdoDeferredCharge.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoDeferredCharge.AutoSize = True
        Me.rdoDeferredCharge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoDeferredCharge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoDeferredCharge.Location = New System.Drawing.Point(340, 0)
        Me.rdoDeferredCharge.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoDeferredCharge.Name = "rdoDeferredCharge"
        Me.rdoDeferredCharge.Size = New System.Drawing.Size(85, 30)
        Me.rdoDeferredCharge.TabIndex = 4
        Me.rdoDeferredCharge.Text = "後請求"
        Me.rdoDeferredCharge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoDeferredCharge.UseVisualStyleBackColor = True
        Me.rdoDeferredCharge.Visible = False
        '
        'tlpDay
        '
        Me.tlpDay.ColumnCount = 9
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDay.Controls.Add(Me.numCutOff, 0, 0)
        Me.tlpDay.Controls.Add(Label3, 1, 0)
        Me.tlpDay.Controls.Add(Label4, 2, 0)
        Me.tlpDay.Controls.Add(Me.numPayment, 3, 0)
        Me.tlpDay.Controls.Add(Label5, 4, 0)
        Me.tlpDay.Controls.Add(Label6, 5, 0)
        Me.tlpDay.Controls.Add(Me.txtSite, 6, 0)
        Me.tlpDay.Controls.Add(Label7, 7, 0)
        Me.tlpDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDay.Location = New System.Drawing.Point(132, 46)
        Me.tlpDay.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDay.Name = "tlpDay"
        Me.tlpDay.RowCount = 1
        Me.tlpDay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDay.Size = New System.Drawing.Size(510, 22)
        Me.tlpDay.TabIndex = 3
        '
        'numCutOff
        '
        Me.numCutOff.BackColor = System.Drawing.Color.AliceBlue
        Me.numCutOff.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numCutOff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numCutOff.ErrorString = Nothing
        Me.numCutOff.FieldName = Nothing
        Me.numCutOff.Fields.IntegerPart.MinDigits = 1
        Me.numCutOff.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.numCutOff.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numCutOff.HighlightText = True
        Me.numCutOff.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numCutOff.Location = New System.Drawing.Point(0, 0)
        Me.numCutOff.Margin = New System.Windows.Forms.Padding(0)
        Me.numCutOff.MaxValue = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numCutOff.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCutOff.Name = "numCutOff"
        Me.numCutOff.PopUpCalculator.AllowPopUp = False
        Me.numCutOff.ReadOnly = True
        Me.numCutOff.Size = New System.Drawing.Size(60, 22)
        Me.numCutOff.TabIndex = 0
        Me.numCutOff.TabStop = False
        Me.numCutOff.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'numPayment
        '
        Me.numPayment.BackColor = System.Drawing.Color.AliceBlue
        Me.numPayment.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPayment.ErrorString = Nothing
        Me.numPayment.FieldName = Nothing
        Me.numPayment.Fields.IntegerPart.MinDigits = 1
        Me.numPayment.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.numPayment.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPayment.HighlightText = True
        Me.numPayment.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPayment.Location = New System.Drawing.Point(150, 0)
        Me.numPayment.Margin = New System.Windows.Forms.Padding(0)
        Me.numPayment.MaxValue = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numPayment.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPayment.Name = "numPayment"
        Me.numPayment.PopUpCalculator.AllowPopUp = False
        Me.numPayment.ReadOnly = True
        Me.numPayment.Size = New System.Drawing.Size(60, 22)
        Me.numPayment.TabIndex = 3
        Me.numPayment.TabStop = False
        Me.numPayment.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'txtSite
        '
        Me.txtSite.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSite.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSite.DropDown.AllowDrop = False
        Me.txtSite.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSite.EllipsisString = "..."
        Me.txtSite.FieldName = Nothing
        Me.txtSite.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.txtSite.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSite.HighlightText = True
        Me.txtSite.Location = New System.Drawing.Point(310, 0)
        Me.txtSite.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSite.Name = "txtSite"
        Me.txtSite.ReadOnly = True
        Me.txtSite.Size = New System.Drawing.Size(60, 22)
        Me.txtSite.TabIndex = 6
        Me.txtSite.TabStop = False
        '
        'tlpDiscount
        '
        Me.tlpDiscount.ColumnCount = 8
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDiscount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDiscount.Controls.Add(Label8, 1, 0)
        Me.tlpDiscount.Controls.Add(Label9, 3, 0)
        Me.tlpDiscount.Controls.Add(Label10, 4, 0)
        Me.tlpDiscount.Controls.Add(Label11, 6, 0)
        Me.tlpDiscount.Controls.Add(Me.numDiscount, 2, 0)
        Me.tlpDiscount.Controls.Add(Me.numPrice, 5, 0)
        Me.tlpDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDiscount.Location = New System.Drawing.Point(132, 72)
        Me.tlpDiscount.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDiscount.Name = "tlpDiscount"
        Me.tlpDiscount.RowCount = 1
        Me.tlpDiscount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDiscount.Size = New System.Drawing.Size(510, 22)
        Me.tlpDiscount.TabIndex = 4
        '
        'numDiscount
        '
        Me.numDiscount.BackColor = System.Drawing.Color.AliceBlue
        Me.numDiscount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {0}
        NumberDecimalPartDisplayField1.MaxDigits = 2
        Me.numDiscount.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberIntegerPartDisplayField1, NumberDecimalSeparatorDisplayField1, NumberDecimalPartDisplayField1})
        Me.numDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numDiscount.ErrorString = Nothing
        Me.numDiscount.FieldName = Nothing
        Me.numDiscount.Fields.IntegerPart.MinDigits = 1
        Me.numDiscount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.numDiscount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numDiscount.HighlightText = True
        Me.numDiscount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numDiscount.Location = New System.Drawing.Point(150, 0)
        Me.numDiscount.Margin = New System.Windows.Forms.Padding(0)
        Me.numDiscount.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numDiscount.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numDiscount.Name = "numDiscount"
        Me.numDiscount.PopUpCalculator.AllowPopUp = False
        Me.numDiscount.ReadOnly = True
        Me.numDiscount.Size = New System.Drawing.Size(60, 22)
        Me.numDiscount.TabIndex = 1
        Me.numDiscount.TabStop = False
        '
        'numPrice
        '
        Me.numPrice.BackColor = System.Drawing.Color.AliceBlue
        Me.numPrice.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {0}
        NumberIntegerPartDisplayField2.MinDigits = 0
        Me.numPrice.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField2})
        Me.numPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPrice.ErrorString = Nothing
        Me.numPrice.FieldName = Nothing
        Me.numPrice.Fields.DecimalPart.MaxDigits = 0
        Me.numPrice.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.numPrice.Fields.IntegerPart.MaxDigits = 9
        Me.numPrice.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.numPrice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPrice.HighlightText = True
        Me.numPrice.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPrice.Location = New System.Drawing.Point(310, 0)
        Me.numPrice.Margin = New System.Windows.Forms.Padding(0)
        Me.numPrice.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.numPrice.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numPrice.Name = "numPrice"
        Me.numPrice.PopUpCalculator.AllowPopUp = False
        Me.numPrice.ReadOnly = True
        Me.numPrice.Size = New System.Drawing.Size(60, 22)
        Me.numPrice.TabIndex = 4
        Me.numPrice.TabStop = False
        '
        'PaymentControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = My.Resources.Resources.order_bg003
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.tblBase)
        Me.DoubleBuffered = True
        Me.Name = "PaymentControl"
        Me.Size = New System.Drawing.Size(642, 140)
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        Me.tlpPaymentWay.ResumeLayout(False)
        Me.tlpPaymentWay.PerformLayout()
        Me.tlpDay.ResumeLayout(False)
        Me.tlpDay.PerformLayout()
        CType(Me.numCutOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPayment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpDiscount.ResumeLayout(False)
        Me.tlpDiscount.PerformLayout()
        CType(Me.numDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpPaymentWay As System.Windows.Forms.TableLayoutPanel
    Private WithEvents rdoCash As Tools.Controls2.ExRadioButton
    Private WithEvents rdoMonthlyCharge As Tools.Controls2.ExRadioButton
    Private WithEvents rdoMonthlyCollect As Tools.Controls2.ExRadioButton
    Private WithEvents rdoCredit As Tools.Controls2.ExRadioButton
    Private WithEvents rdoDeferredCharge As Tools.Controls2.ExRadioButton
    Private WithEvents tlpDay As System.Windows.Forms.TableLayoutPanel
    Private WithEvents numCutOff As Tools.Controls2.ExGcNumber
    Private WithEvents numPayment As Tools.Controls2.ExGcNumber
    Private WithEvents txtSite As Tools.Controls2.ExGcTextBox
    Private WithEvents numDiscount As Tools.Controls2.ExGcNumber
    Private WithEvents numPrice As Tools.Controls2.ExGcNumber
    Private WithEvents tlpDiscount As System.Windows.Forms.TableLayoutPanel
End Class
