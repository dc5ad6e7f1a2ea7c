<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DriverControl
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim lblBuai As System.Windows.Forms.Label
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberIntegerPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberDecimalSeparatorDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField()
        Dim NumberDecimalPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField()
        Dim NumberSignDisplayField3 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField4 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField4 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField5 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField5 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField6 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField6 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField7 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim lblTotal As Belmeren.Tools.Controls2.ExLabel
        Dim NumberSignDisplayField7 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField8 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField8 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField9 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Me.lblHyokagaku = New System.Windows.Forms.Label()
        Me.lblRiderName = New System.Windows.Forms.Label()
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tblHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSales = New System.Windows.Forms.Label()
        Me.tblFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAdvanve = New System.Windows.Forms.Label()
        Me.pnlCenter = New System.Windows.Forms.Panel()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.numAgreed = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numSales = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numRate = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numExtra2 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.lblExtra2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.numExtra1 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numExtra4 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.lblExtra1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblExtra4 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.numExtra3 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.lblExtra3 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.btnEdit = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.numTotal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numAdvance = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.cboDriver = New Belmeren.dss.Business.BizComboBox(Me.components)
        lblBuai = New System.Windows.Forms.Label()
        lblTotal = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.tblBase.SuspendLayout()
        Me.tblHeader.SuspendLayout()
        Me.tblFooter.SuspendLayout()
        Me.pnlCenter.SuspendLayout()
        CType(Me.numAgreed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAdvance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblBuai
        '
        lblBuai.AutoSize = True
        lblBuai.Dock = System.Windows.Forms.DockStyle.Fill
        lblBuai.ForeColor = System.Drawing.Color.MediumBlue
        lblBuai.Location = New System.Drawing.Point(377, 0)
        lblBuai.Margin = New System.Windows.Forms.Padding(0)
        lblBuai.Name = "lblBuai"
        lblBuai.Padding = New System.Windows.Forms.Padding(2, 0, 0, 2)
        lblBuai.Size = New System.Drawing.Size(69, 20)
        lblBuai.TabIndex = 4
        lblBuai.Text = " x 歩合率"
        lblBuai.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblHyokagaku
        '
        Me.lblHyokagaku.AutoSize = True
        Me.lblHyokagaku.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHyokagaku.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblHyokagaku.Location = New System.Drawing.Point(486, 0)
        Me.lblHyokagaku.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHyokagaku.Name = "lblHyokagaku"
        Me.lblHyokagaku.Padding = New System.Windows.Forms.Padding(2, 0, 0, 2)
        Me.lblHyokagaku.Size = New System.Drawing.Size(76, 20)
        Me.lblHyokagaku.TabIndex = 6
        Me.lblHyokagaku.Text = "% = 下払支払"
        Me.lblHyokagaku.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblRiderName
        '
        Me.lblRiderName.AutoSize = True
        Me.lblRiderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRiderName.Location = New System.Drawing.Point(8, 0)
        Me.lblRiderName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRiderName.Name = "lblRiderName"
        Me.lblRiderName.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.lblRiderName.Size = New System.Drawing.Size(80, 20)
        Me.lblRiderName.TabIndex = 0
        Me.lblRiderName.Text = "配送者名"
        Me.lblRiderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 1
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Controls.Add(Me.tblHeader, 0, 1)
        Me.tblBase.Controls.Add(Me.tblFooter, 0, 3)
        Me.tblBase.Controls.Add(Me.pnlCenter, 0, 2)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 5
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.Size = New System.Drawing.Size(640, 56)
        Me.tblBase.TabIndex = 0
        '
        'tblHeader
        '
        Me.tblHeader.ColumnCount = 10
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblHeader.Controls.Add(Me.cboDriver, 2, 0)
        Me.tblHeader.Controls.Add(Me.lblRiderName, 1, 0)
        Me.tblHeader.Controls.Add(Me.numAgreed, 8, 0)
        Me.tblHeader.Controls.Add(Me.lblHyokagaku, 7, 0)
        Me.tblHeader.Controls.Add(Me.lblSales, 3, 0)
        Me.tblHeader.Controls.Add(Me.numSales, 4, 0)
        Me.tblHeader.Controls.Add(lblBuai, 5, 0)
        Me.tblHeader.Controls.Add(Me.numRate, 6, 0)
        Me.tblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblHeader.Location = New System.Drawing.Point(0, 4)
        Me.tblHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tblHeader.Name = "tblHeader"
        Me.tblHeader.RowCount = 1
        Me.tblHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblHeader.Size = New System.Drawing.Size(640, 20)
        Me.tblHeader.TabIndex = 0
        '
        'lblSales
        '
        Me.lblSales.AutoSize = True
        Me.lblSales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSales.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblSales.Location = New System.Drawing.Point(242, 0)
        Me.lblSales.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSales.Name = "lblSales"
        Me.lblSales.Padding = New System.Windows.Forms.Padding(0, 0, 3, 2)
        Me.lblSales.Size = New System.Drawing.Size(62, 20)
        Me.lblSales.TabIndex = 2
        Me.lblSales.Text = "下払売上"
        Me.lblSales.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'tblFooter
        '
        Me.tblFooter.ColumnCount = 15
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblFooter.Controls.Add(Me.numExtra2, 5, 0)
        Me.tblFooter.Controls.Add(Me.lblExtra2, 4, 0)
        Me.tblFooter.Controls.Add(Me.numExtra1, 3, 0)
        Me.tblFooter.Controls.Add(Me.numExtra4, 9, 0)
        Me.tblFooter.Controls.Add(Me.lblExtra1, 2, 0)
        Me.tblFooter.Controls.Add(Me.lblExtra4, 8, 0)
        Me.tblFooter.Controls.Add(Me.numExtra3, 7, 0)
        Me.tblFooter.Controls.Add(Me.lblExtra3, 6, 0)
        Me.tblFooter.Controls.Add(Me.btnEdit, 1, 0)
        Me.tblFooter.Controls.Add(lblTotal, 10, 0)
        Me.tblFooter.Controls.Add(Me.numTotal, 11, 0)
        Me.tblFooter.Controls.Add(Me.numAdvance, 13, 0)
        Me.tblFooter.Controls.Add(Me.lblAdvanve, 12, 0)
        Me.tblFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblFooter.Location = New System.Drawing.Point(0, 32)
        Me.tblFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tblFooter.Name = "tblFooter"
        Me.tblFooter.RowCount = 1
        Me.tblFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblFooter.Size = New System.Drawing.Size(640, 20)
        Me.tblFooter.TabIndex = 1
        '
        'lblAdvanve
        '
        Me.lblAdvanve.AutoSize = True
        Me.lblAdvanve.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAdvanve.Location = New System.Drawing.Point(519, 0)
        Me.lblAdvanve.Name = "lblAdvanve"
        Me.lblAdvanve.Size = New System.Drawing.Size(40, 20)
        Me.lblAdvanve.TabIndex = 16
        Me.lblAdvanve.Text = "立替"
        Me.lblAdvanve.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlCenter
        '
        Me.pnlCenter.Controls.Add(Me.ShapeContainer1)
        Me.pnlCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCenter.Location = New System.Drawing.Point(0, 24)
        Me.pnlCenter.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCenter.Name = "pnlCenter"
        Me.pnlCenter.Size = New System.Drawing.Size(640, 8)
        Me.pnlCenter.TabIndex = 2
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(640, 8)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.RoyalBlue
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 110
        Me.LineShape1.X2 = 610
        Me.LineShape1.Y1 = 4
        Me.LineShape1.Y2 = 4
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'numAgreed
        '
        Me.numAgreed.BackColor = System.Drawing.Color.AliceBlue
        Me.numAgreed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numAgreed.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        Me.numAgreed.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.numAgreed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numAgreed.DropDown.AllowDrop = False
        Me.numAgreed.ErrorString = Nothing
        Me.numAgreed.FieldName = Nothing
        Me.numAgreed.Fields.DecimalPart.MaxDigits = 0
        Me.numAgreed.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAgreed.Fields.IntegerPart.MaxDigits = 9
        Me.numAgreed.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numAgreed.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAgreed.HighlightText = True
        Me.numAgreed.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numAgreed.Location = New System.Drawing.Point(562, 0)
        Me.numAgreed.Margin = New System.Windows.Forms.Padding(0)
        Me.numAgreed.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numAgreed.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numAgreed.Name = "numAgreed"
        Me.numAgreed.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numAgreed.PopUpCalculator.AllowPopUp = False
        Me.numAgreed.ReadOnly = True
        Me.numAgreed.SingleBorderColor = System.Drawing.Color.RoyalBlue
        Me.numAgreed.Size = New System.Drawing.Size(50, 20)
        Me.numAgreed.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.numAgreed, "下払額")
        '
        'numSales
        '
        Me.numSales.BackColor = System.Drawing.Color.AliceBlue
        Me.numSales.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {3, 3, 0}
        Me.numSales.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.numSales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numSales.ErrorString = Nothing
        Me.numSales.FieldName = Nothing
        Me.numSales.Fields.DecimalPart.MaxDigits = 0
        Me.numSales.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numSales.Fields.IntegerPart.MaxDigits = 9
        Me.numSales.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numSales.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numSales.HighlightText = True
        Me.numSales.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numSales.Location = New System.Drawing.Point(304, 0)
        Me.numSales.Margin = New System.Windows.Forms.Padding(0)
        Me.numSales.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numSales.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numSales.Name = "numSales"
        Me.numSales.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numSales.PopUpCalculator.AllowPopUp = False
        Me.numSales.ReadOnly = True
        Me.numSales.Size = New System.Drawing.Size(73, 20)
        Me.numSales.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.numSales, "売上")
        '
        'numRate
        '
        Me.numRate.BackColor = System.Drawing.Color.AliceBlue
        Me.numRate.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField3.GroupSizes = New Integer() {0}
        NumberDecimalPartDisplayField1.MaxDigits = 2
        Me.numRate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberIntegerPartDisplayField3, NumberDecimalSeparatorDisplayField1, NumberDecimalPartDisplayField1})
        Me.numRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numRate.ErrorString = Nothing
        Me.numRate.FieldName = Nothing
        Me.numRate.Fields.DecimalPart.MaxDigits = 2
        Me.numRate.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.numRate.Fields.IntegerPart.MaxDigits = 3
        Me.numRate.Fields.IntegerPart.MinDigits = 1
        Me.numRate.Fields.SignPrefix.NegativePattern = ""
        Me.numRate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numRate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numRate.HighlightText = True
        Me.numRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numRate.Location = New System.Drawing.Point(446, 0)
        Me.numRate.Margin = New System.Windows.Forms.Padding(0)
        Me.numRate.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.numRate.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numRate.Name = "numRate"
        Me.numRate.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numRate.PopUpCalculator.AllowPopUp = False
        Me.numRate.ReadOnly = True
        Me.numRate.Size = New System.Drawing.Size(40, 20)
        Me.numRate.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.numRate, "歩合率")
        '
        'numExtra2
        '
        Me.numExtra2.BackColor = System.Drawing.Color.AliceBlue
        Me.numExtra2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField4.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra2.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField3, NumberIntegerPartDisplayField4})
        Me.numExtra2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numExtra2.DropDown.AllowDrop = False
        Me.numExtra2.ErrorString = Nothing
        Me.numExtra2.FieldName = Nothing
        Me.numExtra2.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra2.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra2.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra2.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numExtra2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra2.HighlightText = True
        Me.numExtra2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra2.Location = New System.Drawing.Point(192, 0)
        Me.numExtra2.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra2.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numExtra2.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numExtra2.Name = "numExtra2"
        Me.numExtra2.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numExtra2.PopUpCalculator.AllowPopUp = False
        Me.numExtra2.ReadOnly = True
        Me.numExtra2.Size = New System.Drawing.Size(44, 20)
        Me.numExtra2.TabIndex = 5
        '
        'lblExtra2
        '
        Me.lblExtra2.AutoEllipsis = True
        Me.lblExtra2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExtra2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra2.Location = New System.Drawing.Point(144, 0)
        Me.lblExtra2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtra2.Name = "lblExtra2"
        Me.lblExtra2.Size = New System.Drawing.Size(48, 20)
        Me.lblExtra2.TabIndex = 4
        Me.lblExtra2.Text = "その他2"
        Me.lblExtra2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numExtra1
        '
        Me.numExtra1.BackColor = System.Drawing.Color.AliceBlue
        Me.numExtra1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField5.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra1.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField4, NumberIntegerPartDisplayField5})
        Me.numExtra1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numExtra1.DropDown.AllowDrop = False
        Me.numExtra1.ErrorString = Nothing
        Me.numExtra1.FieldName = Nothing
        Me.numExtra1.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra1.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra1.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra1.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numExtra1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra1.HighlightText = True
        Me.numExtra1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra1.Location = New System.Drawing.Point(100, 0)
        Me.numExtra1.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra1.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numExtra1.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numExtra1.Name = "numExtra1"
        Me.numExtra1.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numExtra1.PopUpCalculator.AllowPopUp = False
        Me.numExtra1.ReadOnly = True
        Me.numExtra1.Size = New System.Drawing.Size(44, 20)
        Me.numExtra1.TabIndex = 2
        '
        'numExtra4
        '
        Me.numExtra4.BackColor = System.Drawing.Color.AliceBlue
        Me.numExtra4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField6.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra4.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField5, NumberIntegerPartDisplayField6})
        Me.numExtra4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numExtra4.DropDown.AllowDrop = False
        Me.numExtra4.ErrorString = Nothing
        Me.numExtra4.FieldName = Nothing
        Me.numExtra4.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra4.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra4.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra4.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numExtra4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra4.HighlightText = True
        Me.numExtra4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra4.Location = New System.Drawing.Point(376, 0)
        Me.numExtra4.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra4.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numExtra4.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numExtra4.Name = "numExtra4"
        Me.numExtra4.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numExtra4.PopUpCalculator.AllowPopUp = False
        Me.numExtra4.ReadOnly = True
        Me.numExtra4.Size = New System.Drawing.Size(44, 20)
        Me.numExtra4.TabIndex = 11
        '
        'lblExtra1
        '
        Me.lblExtra1.AutoEllipsis = True
        Me.lblExtra1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExtra1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra1.Location = New System.Drawing.Point(52, 0)
        Me.lblExtra1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtra1.Name = "lblExtra1"
        Me.lblExtra1.Size = New System.Drawing.Size(48, 20)
        Me.lblExtra1.TabIndex = 1
        Me.lblExtra1.Text = "その他1"
        Me.lblExtra1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExtra4
        '
        Me.lblExtra4.AutoEllipsis = True
        Me.lblExtra4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExtra4.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra4.Location = New System.Drawing.Point(328, 0)
        Me.lblExtra4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtra4.Name = "lblExtra4"
        Me.lblExtra4.Size = New System.Drawing.Size(48, 20)
        Me.lblExtra4.TabIndex = 10
        Me.lblExtra4.Text = "その他4"
        Me.lblExtra4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numExtra3
        '
        Me.numExtra3.BackColor = System.Drawing.Color.AliceBlue
        Me.numExtra3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField7.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra3.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField6, NumberIntegerPartDisplayField7})
        Me.numExtra3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numExtra3.DropDown.AllowDrop = False
        Me.numExtra3.ErrorString = Nothing
        Me.numExtra3.FieldName = Nothing
        Me.numExtra3.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra3.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra3.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra3.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numExtra3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra3.HighlightText = True
        Me.numExtra3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra3.Location = New System.Drawing.Point(284, 0)
        Me.numExtra3.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra3.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numExtra3.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numExtra3.Name = "numExtra3"
        Me.numExtra3.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numExtra3.PopUpCalculator.AllowPopUp = False
        Me.numExtra3.ReadOnly = True
        Me.numExtra3.Size = New System.Drawing.Size(44, 20)
        Me.numExtra3.TabIndex = 8
        '
        'lblExtra3
        '
        Me.lblExtra3.AutoEllipsis = True
        Me.lblExtra3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExtra3.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra3.Location = New System.Drawing.Point(236, 0)
        Me.lblExtra3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtra3.Name = "lblExtra3"
        Me.lblExtra3.Size = New System.Drawing.Size(48, 20)
        Me.lblExtra3.TabIndex = 7
        Me.lblExtra3.Text = "その他3"
        Me.lblExtra3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnEdit.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEdit.Location = New System.Drawing.Point(4, 0)
        Me.btnEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(46, 20)
        Me.btnEdit.TabIndex = 0
        Me.btnEdit.Text = "詳細"
        Me.btnEdit.UseVisualStyleBackColor = True
        Me.btnEdit.Visible = False
        '
        'lblTotal
        '
        lblTotal.Dock = System.Windows.Forms.DockStyle.Fill
        lblTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblTotal.Location = New System.Drawing.Point(420, 0)
        lblTotal.Margin = New System.Windows.Forms.Padding(0)
        lblTotal.Name = "lblTotal"
        lblTotal.Size = New System.Drawing.Size(48, 20)
        lblTotal.TabIndex = 13
        lblTotal.Text = "合計"
        lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numTotal
        '
        Me.numTotal.BackColor = System.Drawing.Color.AliceBlue
        Me.numTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numTotal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField8.GroupSizes = New Integer() {3, 3, 0}
        Me.numTotal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField7, NumberIntegerPartDisplayField8})
        Me.numTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numTotal.DropDown.AllowDrop = False
        Me.numTotal.ErrorString = Nothing
        Me.numTotal.FieldName = Nothing
        Me.numTotal.Fields.DecimalPart.MaxDigits = 0
        Me.numTotal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numTotal.Fields.IntegerPart.MaxDigits = 9
        Me.numTotal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numTotal.HighlightText = True
        Me.numTotal.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numTotal.Location = New System.Drawing.Point(468, 0)
        Me.numTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.numTotal.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numTotal.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numTotal.Name = "numTotal"
        Me.numTotal.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numTotal.PopUpCalculator.AllowPopUp = False
        Me.numTotal.ReadOnly = True
        Me.numTotal.SingleBorderColor = System.Drawing.Color.RoyalBlue
        Me.numTotal.Size = New System.Drawing.Size(48, 20)
        Me.numTotal.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.numTotal, "合計")
        '
        'numAdvance
        '
        Me.numAdvance.BackColor = System.Drawing.Color.AliceBlue
        Me.numAdvance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numAdvance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField9.GroupSizes = New Integer() {3, 3, 0}
        Me.numAdvance.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField8, NumberIntegerPartDisplayField9})
        Me.numAdvance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numAdvance.DropDown.AllowDrop = False
        Me.numAdvance.ErrorString = Nothing
        Me.numAdvance.FieldName = Nothing
        Me.numAdvance.Fields.DecimalPart.MaxDigits = 0
        Me.numAdvance.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAdvance.Fields.IntegerPart.MaxDigits = 9
        Me.numAdvance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.numAdvance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAdvance.HighlightText = True
        Me.numAdvance.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numAdvance.Location = New System.Drawing.Point(562, 0)
        Me.numAdvance.Margin = New System.Windows.Forms.Padding(0)
        Me.numAdvance.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numAdvance.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numAdvance.Name = "numAdvance"
        Me.numAdvance.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numAdvance.PopUpCalculator.AllowPopUp = False
        Me.numAdvance.ReadOnly = True
        Me.numAdvance.SingleBorderColor = System.Drawing.Color.RoyalBlue
        Me.numAdvance.Size = New System.Drawing.Size(50, 20)
        Me.numAdvance.TabIndex = 15
        '
        'cboDriver
        '
        Me.cboDriver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboDriver.DropDownHeight = 600
        Me.cboDriver.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDriver.DropDownWidth = 220
        Me.cboDriver.FieldName = Nothing
        Me.cboDriver.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.[Decimal]
        Me.cboDriver.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboDriver.IntegralHeight = False
        Me.cboDriver.ItemID = Nothing
        Me.cboDriver.Location = New System.Drawing.Point(88, 0)
        Me.cboDriver.Margin = New System.Windows.Forms.Padding(0)
        Me.cboDriver.MaxDropDownItems = 24
        Me.cboDriver.Name = "cboDriver"
        Me.cboDriver.Size = New System.Drawing.Size(154, 20)
        Me.cboDriver.TabIndex = 1
        '
        'DriverControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.tblBase)
        Me.Name = "DriverControl"
        Me.Size = New System.Drawing.Size(640, 56)
        Me.tblBase.ResumeLayout(False)
        Me.tblHeader.ResumeLayout(False)
        Me.tblHeader.PerformLayout()
        Me.tblFooter.ResumeLayout(False)
        Me.tblFooter.PerformLayout()
        Me.pnlCenter.ResumeLayout(False)
        CType(Me.numAgreed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAdvance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents numAgreed As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numExtra1 As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numExtra2 As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numExtra3 As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents tblFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents numExtra4 As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numTotal As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents cboDriver As Belmeren.dss.Business.BizComboBox
    Private WithEvents numRate As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents lblHyokagaku As System.Windows.Forms.Label
    Private WithEvents lblRiderName As System.Windows.Forms.Label
    Private WithEvents lblSales As System.Windows.Forms.Label
    Private WithEvents numSales As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents tblHeader As System.Windows.Forms.TableLayoutPanel
    Private WithEvents pnlCenter As System.Windows.Forms.Panel
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents btnEdit As Tools.Controls2.ExButton
    Private WithEvents lblExtra2 As Tools.Controls2.ExLabel
    Private WithEvents lblExtra1 As Tools.Controls2.ExLabel
    Private WithEvents lblExtra3 As Tools.Controls2.ExLabel
    Private WithEvents lblExtra4 As Tools.Controls2.ExLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents numAdvance As Tools.Controls2.ExGcNumber
    Private WithEvents lblAdvanve As System.Windows.Forms.Label

End Class
