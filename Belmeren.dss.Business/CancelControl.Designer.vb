<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CancelControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim lblLabel13 As System.Windows.Forms.Label
        Dim lblTax As System.Windows.Forms.Label
        Dim lblYen1 As System.Windows.Forms.Label
        Dim lblTotal As System.Windows.Forms.Label
        Dim lblYen2 As System.Windows.Forms.Label
        Dim lblYen4 As System.Windows.Forms.Label
        Dim lblCancel As System.Windows.Forms.Label
        Dim pnlCancel As System.Windows.Forms.Panel
        Dim lblYen3 As System.Windows.Forms.Label
        Dim lblTemp As System.Windows.Forms.Label
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField3 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField4 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField4 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.priceCancel = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.priceTax = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.priceAdvance = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.tableTotal = New System.Windows.Forms.TableLayoutPanel()
        Me.priceTotal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.tlpTotal = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTotalTitle = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpRight = New System.Windows.Forms.TableLayoutPanel()
        Me.GcNumberValidator1 = New GrapeCity.Win.Editors.GcNumberValidator()
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        lblLabel13 = New System.Windows.Forms.Label()
        lblTax = New System.Windows.Forms.Label()
        lblYen1 = New System.Windows.Forms.Label()
        lblTotal = New System.Windows.Forms.Label()
        lblYen2 = New System.Windows.Forms.Label()
        lblYen4 = New System.Windows.Forms.Label()
        lblCancel = New System.Windows.Forms.Label()
        pnlCancel = New System.Windows.Forms.Panel()
        lblYen3 = New System.Windows.Forms.Label()
        lblTemp = New System.Windows.Forms.Label()
        pnlCancel.SuspendLayout()
        Me.tlpHeader.SuspendLayout()
        CType(Me.priceCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.priceTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.priceAdvance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tableTotal.SuspendLayout()
        CType(Me.priceTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpTotal.SuspendLayout()
        Me.tlpTotalTitle.SuspendLayout()
        Me.tlpRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLabel13
        '
        lblLabel13.AutoSize = True
        lblLabel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        lblLabel13.Dock = System.Windows.Forms.DockStyle.Fill
        lblLabel13.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblLabel13.ForeColor = System.Drawing.Color.DarkBlue
        lblLabel13.Location = New System.Drawing.Point(1, 1)
        lblLabel13.Margin = New System.Windows.Forms.Padding(1, 1, 10, 1)
        lblLabel13.Name = "Label12"
        lblLabel13.Size = New System.Drawing.Size(22, 189)
        lblLabel13.TabIndex = 0
        lblLabel13.Text = "キャンセル"
        lblLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTax
        '
        lblTax.AutoSize = True
        lblTax.Dock = System.Windows.Forms.DockStyle.Fill
        lblTax.Location = New System.Drawing.Point(0, 29)
        lblTax.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        lblTax.Name = "lblTax"
        lblTax.Size = New System.Drawing.Size(157, 20)
        lblTax.TabIndex = 3
        lblTax.Text = "消費税"
        lblTax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYen1
        '
        lblYen1.AutoSize = True
        lblYen1.Dock = System.Windows.Forms.DockStyle.Fill
        lblYen1.Location = New System.Drawing.Point(218, 5)
        lblYen1.Name = "lblYen1"
        lblYen1.Size = New System.Drawing.Size(24, 20)
        lblYen1.TabIndex = 2
        lblYen1.Text = "円"
        lblYen1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTotal
        '
        lblTotal.AutoSize = True
        lblTotal.Dock = System.Windows.Forms.DockStyle.Fill
        lblTotal.Location = New System.Drawing.Point(0, 0)
        lblTotal.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        lblTotal.Name = "lblTotal"
        lblTotal.Size = New System.Drawing.Size(157, 20)
        lblTotal.TabIndex = 0
        lblTotal.Text = "合計"
        lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYen2
        '
        lblYen2.AutoSize = True
        lblYen2.Dock = System.Windows.Forms.DockStyle.Fill
        lblYen2.Location = New System.Drawing.Point(218, 29)
        lblYen2.Name = "lblYen2"
        lblYen2.Size = New System.Drawing.Size(24, 20)
        lblYen2.TabIndex = 5
        lblYen2.Text = "円"
        lblYen2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYen4
        '
        lblYen4.AutoSize = True
        lblYen4.Dock = System.Windows.Forms.DockStyle.Fill
        lblYen4.Location = New System.Drawing.Point(218, 0)
        lblYen4.Name = "lblYen4"
        lblYen4.Size = New System.Drawing.Size(24, 20)
        lblYen4.TabIndex = 2
        lblYen4.Text = "円"
        lblYen4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCancel
        '
        lblCancel.AutoSize = True
        lblCancel.Dock = System.Windows.Forms.DockStyle.Fill
        lblCancel.Location = New System.Drawing.Point(0, 5)
        lblCancel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        lblCancel.Name = "lblCancel"
        lblCancel.Size = New System.Drawing.Size(157, 20)
        lblCancel.TabIndex = 0
        lblCancel.Text = "キャンセル料"
        lblCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlCancel
        '
        pnlCancel.AutoSize = True
        pnlCancel.Controls.Add(Me.tlpHeader)
        pnlCancel.Dock = System.Windows.Forms.DockStyle.Fill
        pnlCancel.Location = New System.Drawing.Point(0, 0)
        pnlCancel.Margin = New System.Windows.Forms.Padding(0)
        pnlCancel.Name = "pnlCancel"
        pnlCancel.Size = New System.Drawing.Size(247, 80)
        pnlCancel.TabIndex = 66
        '
        'tlpHeader
        '
        Me.tlpHeader.ColumnCount = 4
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.Controls.Add(lblYen3, 2, 5)
        Me.tlpHeader.Controls.Add(lblTemp, 0, 5)
        Me.tlpHeader.Controls.Add(lblCancel, 0, 1)
        Me.tlpHeader.Controls.Add(lblYen2, 2, 3)
        Me.tlpHeader.Controls.Add(lblTax, 0, 3)
        Me.tlpHeader.Controls.Add(Me.priceCancel, 1, 1)
        Me.tlpHeader.Controls.Add(Me.priceTax, 1, 3)
        Me.tlpHeader.Controls.Add(lblYen1, 2, 1)
        Me.tlpHeader.Controls.Add(Me.priceAdvance, 1, 5)
        Me.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpHeader.Location = New System.Drawing.Point(0, 0)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 7
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(247, 80)
        Me.tlpHeader.TabIndex = 0
        '
        'lblYen3
        '
        lblYen3.AutoSize = True
        lblYen3.Dock = System.Windows.Forms.DockStyle.Fill
        lblYen3.Location = New System.Drawing.Point(218, 53)
        lblYen3.Name = "lblYen3"
        lblYen3.Size = New System.Drawing.Size(24, 20)
        lblYen3.TabIndex = 8
        lblYen3.Text = "円"
        lblYen3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTemp
        '
        lblTemp.AutoSize = True
        lblTemp.Dock = System.Windows.Forms.DockStyle.Fill
        lblTemp.Location = New System.Drawing.Point(0, 53)
        lblTemp.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        lblTemp.Name = "lblTemp"
        lblTemp.Size = New System.Drawing.Size(157, 20)
        lblTemp.TabIndex = 6
        lblTemp.Text = "立替"
        lblTemp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'priceCancel
        '
        Me.priceCancel.BackColor = System.Drawing.Color.AliceBlue
        Me.priceCancel.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer(0) {}
        Me.priceCancel.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.priceCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.priceCancel.ErrorString = Nothing
        Me.priceCancel.FieldName = Nothing
        Me.priceCancel.Fields.DecimalPart.MaxDigits = 0
        Me.priceCancel.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.priceCancel.Fields.IntegerPart.MaxDigits = 9
        Me.priceCancel.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Number
        Me.priceCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.priceCancel.HighlightText = True
        Me.priceCancel.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.priceCancel.Location = New System.Drawing.Point(160, 5)
        Me.priceCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.priceCancel.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.priceCancel.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.priceCancel.Name = "priceCancel"
        Me.priceCancel.PopUpCalculator.AllowPopUp = False
        Me.priceCancel.ReadOnly = True
        Me.priceCancel.Size = New System.Drawing.Size(55, 20)
        Me.priceCancel.TabIndex = 1
        '
        'priceTax
        '
        Me.priceTax.AllowDrop = True
        Me.priceTax.BackColor = System.Drawing.Color.AliceBlue
        Me.priceTax.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer(0) {}
        Me.priceTax.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.priceTax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.priceTax.DropDown.AllowResize = True
        Me.priceTax.DropDown.AutoDropDown = True
        Me.priceTax.DropDown.Size = New System.Drawing.Size(180, 200)
        Me.priceTax.ErrorString = Nothing
        Me.priceTax.FieldName = Nothing
        Me.priceTax.Fields.DecimalPart.MaxDigits = 0
        Me.priceTax.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.priceTax.Fields.IntegerPart.MaxDigits = 9
        Me.priceTax.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Number
        Me.priceTax.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.priceTax.HighlightText = True
        Me.priceTax.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.priceTax.Location = New System.Drawing.Point(160, 29)
        Me.priceTax.Margin = New System.Windows.Forms.Padding(0)
        Me.priceTax.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.priceTax.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.priceTax.Name = "priceTax"
        Me.priceTax.ReadOnly = True
        Me.priceTax.Size = New System.Drawing.Size(55, 20)
        Me.priceTax.TabIndex = 4
        '
        'priceAdvance
        '
        Me.priceAdvance.BackColor = System.Drawing.Color.AliceBlue
        Me.priceAdvance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField3.GroupSizes = New Integer(0) {}
        Me.priceAdvance.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField3, NumberIntegerPartDisplayField3})
        Me.priceAdvance.ErrorString = Nothing
        Me.priceAdvance.FieldName = Nothing
        Me.priceAdvance.Fields.DecimalPart.MaxDigits = 0
        Me.priceAdvance.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.priceAdvance.Fields.IntegerPart.MaxDigits = 9
        Me.priceAdvance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Number
        Me.priceAdvance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.priceAdvance.HighlightText = True
        Me.priceAdvance.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.priceAdvance.Location = New System.Drawing.Point(160, 53)
        Me.priceAdvance.Margin = New System.Windows.Forms.Padding(0)
        Me.priceAdvance.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.priceAdvance.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.priceAdvance.Name = "priceAdvance"
        Me.priceAdvance.PopUpCalculator.AllowPopUp = False
        Me.priceAdvance.ReadOnly = True
        Me.priceAdvance.Size = New System.Drawing.Size(55, 20)
        Me.priceAdvance.TabIndex = 7
        '
        'tableTotal
        '
        Me.tableTotal.ColumnCount = 4
        Me.tableTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tableTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tableTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableTotal.Controls.Add(lblTotal, 0, 0)
        Me.tableTotal.Controls.Add(lblYen4, 2, 0)
        Me.tableTotal.Controls.Add(Me.priceTotal, 1, 0)
        Me.tableTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableTotal.Location = New System.Drawing.Point(0, 80)
        Me.tableTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.tableTotal.Name = "tableTotal"
        Me.tableTotal.RowCount = 2
        Me.tableTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableTotal.Size = New System.Drawing.Size(247, 111)
        Me.tableTotal.TabIndex = 0
        '
        'priceTotal
        '
        Me.priceTotal.BackColor = System.Drawing.Color.AliceBlue
        Me.priceTotal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField4.GroupSizes = New Integer(0) {}
        Me.priceTotal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField4, NumberIntegerPartDisplayField4})
        Me.priceTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.priceTotal.ErrorString = Nothing
        Me.priceTotal.FieldName = Nothing
        Me.priceTotal.Fields.DecimalPart.MaxDigits = 0
        Me.priceTotal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.priceTotal.Fields.IntegerPart.MaxDigits = 9
        Me.priceTotal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Number
        Me.priceTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.priceTotal.HighlightText = True
        Me.priceTotal.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.priceTotal.Location = New System.Drawing.Point(160, 0)
        Me.priceTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.priceTotal.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.priceTotal.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.priceTotal.Name = "priceTotal"
        Me.priceTotal.PopUpCalculator.AllowPopUp = False
        Me.priceTotal.ReadOnly = True
        Me.priceTotal.Size = New System.Drawing.Size(55, 20)
        Me.priceTotal.TabIndex = 1
        '
        'tlpTotal
        '
        Me.tlpTotal.BackColor = System.Drawing.Color.White
        Me.tlpTotal.ColumnCount = 2
        Me.tlpTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.tlpTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotal.Controls.Add(Me.tlpTotalTitle, 0, 0)
        Me.tlpTotal.Controls.Add(Me.tlpRight, 1, 0)
        Me.tlpTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTotal.Location = New System.Drawing.Point(0, 0)
        Me.tlpTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTotal.Name = "tlpTotal"
        Me.tlpTotal.RowCount = 1
        Me.tlpTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 191.0!))
        Me.tlpTotal.Size = New System.Drawing.Size(280, 191)
        Me.tlpTotal.TabIndex = 19
        '
        'tlpTotalTitle
        '
        Me.tlpTotalTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpTotalTitle.ColumnCount = 1
        Me.tlpTotalTitle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpTotalTitle.Controls.Add(lblLabel13, 0, 0)
        Me.tlpTotalTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTotalTitle.Location = New System.Drawing.Point(0, 0)
        Me.tlpTotalTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTotalTitle.Name = "tlpTotalTitle"
        Me.tlpTotalTitle.RowCount = 1
        Me.tlpTotalTitle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpTotalTitle.Size = New System.Drawing.Size(33, 191)
        Me.tlpTotalTitle.TabIndex = 0
        '
        'tlpRight
        '
        Me.tlpRight.ColumnCount = 1
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.Controls.Add(Me.tableTotal, 0, 1)
        Me.tlpRight.Controls.Add(pnlCancel, 0, 0)
        Me.tlpRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRight.Location = New System.Drawing.Point(33, 0)
        Me.tlpRight.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpRight.Name = "tlpRight"
        Me.tlpRight.RowCount = 2
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.Size = New System.Drawing.Size(247, 191)
        Me.tlpRight.TabIndex = 67
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        Me.DropDownButton1.Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
        '
        'CancelControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.tlpTotal)
        Me.Name = "CancelControl"
        Me.Size = New System.Drawing.Size(280, 191)
        pnlCancel.ResumeLayout(False)
        Me.tlpHeader.ResumeLayout(False)
        Me.tlpHeader.PerformLayout()
        CType(Me.priceCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.priceTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.priceAdvance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tableTotal.ResumeLayout(False)
        Me.tableTotal.PerformLayout()
        CType(Me.priceTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpTotal.ResumeLayout(False)
        Me.tlpTotalTitle.ResumeLayout(False)
        Me.tlpTotalTitle.PerformLayout()
        Me.tlpRight.ResumeLayout(False)
        Me.tlpRight.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents tlpTotal As TableLayoutPanel
    Private WithEvents tlpTotalTitle As TableLayoutPanel
    Private WithEvents priceTotal As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents priceCancel As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents priceTax As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents tlpRight As TableLayoutPanel
    Private WithEvents tlpHeader As TableLayoutPanel
    Private WithEvents priceAdvance As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents tableTotal As TableLayoutPanel
    Private WithEvents GcNumberValidator1 As GrapeCity.Win.Editors.GcNumberValidator
    Private WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
End Class
