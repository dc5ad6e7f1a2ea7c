<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionPriceEditForm
    Inherits Belmeren.dss.Business.BaseMasterEditForm
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionPriceEditForm))
        Me.cpnlAmountKbn = New Belmeren.Tools.Controls2.ExPanel()
        Me.crdoTime = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.crdoAmount = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.crdoDistance = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.clblAmountKbn = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtPriceID = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblPriceClass = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtPriceClass = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblPriceID = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cpnlPriceKbn = New Belmeren.Tools.Controls2.ExPanel()
        Me.crdoSales = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.crdoForward = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.clblPriceKbn = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblValue = New Belmeren.Tools.Controls2.ExPanel()
        Me.ctxtUnit = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblYen = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cnumPrice = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.clblPrice = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblUnit = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.PriceOtherEditData = New Belmeren.dss.Business.PriceOtherEditData()
        Me.M_ryoukin_fukaTableAdapter = New Belmeren.dss.Business.PriceOtherEditDataTableAdapters.m_ryoukin_fukaTableAdapter()
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.lblId = New System.Windows.Forms.Label()
        Me.lblPrice = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ExLabel1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ExLabel2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ExLabel3 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        CType(Me.ctxtUpdOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtRegOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtUpdDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtRegDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cpnlAmountKbn.SuspendLayout()
        CType(Me.ctxtPriceID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtPriceClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cpnlPriceKbn.SuspendLayout()
        Me.clblValue.SuspendLayout()
        CType(Me.ctxtUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cnumPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PriceOtherEditData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblBase.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbtnClear
        '
        Me.cbtnClear.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cbtnClear.Location = New System.Drawing.Point(359, 310)
        Me.cbtnClear.TabIndex = 6
        Me.cbtnClear.Text = "クリア(F4)"
        '
        'cbtnRegist
        '
        Me.cbtnRegist.Location = New System.Drawing.Point(460, 310)
        '
        'cbtnDelete
        '
        Me.cbtnDelete.Location = New System.Drawing.Point(12, 310)
        Me.cbtnDelete.TabIndex = 5
        '
        'ctxtUpdOpe
        '
        Me.ctxtUpdOpe.DropDown.AllowDrop = False
        Me.ctxtUpdOpe.Location = New System.Drawing.Point(578, 273)
        Me.ctxtUpdOpe.Size = New System.Drawing.Size(80, 20)
        Me.ctxtUpdOpe.Text = ""
        '
        'clblUpdOpe
        '
        Me.clblUpdOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.clblUpdOpe.Location = New System.Drawing.Point(529, 273)
        '
        'ctxtRegOpe
        '
        Me.ctxtRegOpe.DropDown.AllowDrop = False
        Me.ctxtRegOpe.Location = New System.Drawing.Point(245, 273)
        Me.ctxtRegOpe.Size = New System.Drawing.Size(80, 20)
        Me.ctxtRegOpe.Text = ""
        '
        'clblRegOpe
        '
        Me.clblRegOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.clblRegOpe.Location = New System.Drawing.Point(196, 273)
        '
        'ctxtUpdDate
        '
        Me.ctxtUpdDate.DropDown.AllowDrop = False
        Me.ctxtUpdDate.Location = New System.Drawing.Point(406, 273)
        Me.ctxtUpdDate.Text = ""
        '
        'clblUpdDate
        '
        Me.clblUpdDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.clblUpdDate.Location = New System.Drawing.Point(348, 273)
        '
        'ctxtRegDate
        '
        Me.ctxtRegDate.DropDown.AllowDrop = False
        Me.ctxtRegDate.Location = New System.Drawing.Point(70, 273)
        Me.ctxtRegDate.Text = ""
        '
        'clblRegDate
        '
        Me.clblRegDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.clblRegDate.Location = New System.Drawing.Point(11, 273)
        '
        'cbtnClose
        '
        Me.cbtnClose.Location = New System.Drawing.Point(561, 310)
        Me.cbtnClose.TabIndex = 8
        '
        'picLogo
        '
        Me.picLogo.Image = My.Resources.mst_price_supplement_reg
        Me.picLogo.Size = New System.Drawing.Size(670, 82)
        '
        'cpnlAmountKbn
        '
        Me.cpnlAmountKbn.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.cpnlAmountKbn.BorderColor = System.Drawing.Color.FromArgb(157, 185, 235)
        Me.cpnlAmountKbn.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.tblBase.SetColumnSpan(Me.cpnlAmountKbn, 2)
        Me.cpnlAmountKbn.Controls.Add(Me.crdoTime)
        Me.cpnlAmountKbn.Controls.Add(Me.crdoAmount)
        Me.cpnlAmountKbn.Controls.Add(Me.crdoDistance)
        Me.cpnlAmountKbn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cpnlAmountKbn.Location = New System.Drawing.Point(164, 86)
        Me.cpnlAmountKbn.Margin = New System.Windows.Forms.Padding(0)
        Me.cpnlAmountKbn.Name = "cpnlAmountKbn"
        Me.cpnlAmountKbn.Size = New System.Drawing.Size(356, 30)
        Me.cpnlAmountKbn.TabIndex = 3
        '
        'crdoTime
        '
        Me.crdoTime.CheckedValue = 3
        Me.crdoTime.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.crdoTime.Location = New System.Drawing.Point(197, 6)
        Me.crdoTime.Name = "crdoTime"
        Me.crdoTime.Size = New System.Drawing.Size(50, 20)
        Me.crdoTime.TabIndex = 2
        Me.crdoTime.Text = "時間"
        Me.crdoTime.UseVisualStyleBackColor = True
        '
        'crdoAmount
        '
        Me.crdoAmount.Checked = True
        Me.crdoAmount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.crdoAmount.Location = New System.Drawing.Point(16, 6)
        Me.crdoAmount.Name = "crdoAmount"
        Me.crdoAmount.Size = New System.Drawing.Size(85, 20)
        Me.crdoAmount.TabIndex = 0
        Me.crdoAmount.TabStop = True
        Me.crdoAmount.Text = "数量(回数)"
        Me.crdoAmount.UseVisualStyleBackColor = True
        '
        'crdoDistance
        '
        Me.crdoDistance.CheckedValue = 2
        Me.crdoDistance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.crdoDistance.Location = New System.Drawing.Point(117, 6)
        Me.crdoDistance.Name = "crdoDistance"
        Me.crdoDistance.Size = New System.Drawing.Size(50, 20)
        Me.crdoDistance.TabIndex = 1
        Me.crdoDistance.Text = "距離"
        Me.crdoDistance.UseVisualStyleBackColor = True
        '
        'clblAmountKbn
        '
        Me.clblAmountKbn.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.clblAmountKbn.BorderColor = System.Drawing.Color.FromArgb(157, 185, 235)
        Me.clblAmountKbn.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.clblAmountKbn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblAmountKbn.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblAmountKbn.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblAmountKbn.ForeColor = System.Drawing.Color.Blue
        Me.clblAmountKbn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.clblAmountKbn.Location = New System.Drawing.Point(60, 86)
        Me.clblAmountKbn.Margin = New System.Windows.Forms.Padding(0)
        Me.clblAmountKbn.Name = "clblAmountKbn"
        Me.clblAmountKbn.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblAmountKbn.Size = New System.Drawing.Size(100, 30)
        Me.clblAmountKbn.TabIndex = 0
        Me.clblAmountKbn.Text = "数量区分"
        Me.clblAmountKbn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtPriceID
        '
        Me.ctxtPriceID.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.ctxtPriceID.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtPriceID.DisabledBackColor = System.Drawing.Color.AliceBlue
        Me.ctxtPriceID.DisabledForeColor = System.Drawing.Color.DodgerBlue
        Me.ctxtPriceID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctxtPriceID.DropDown.AllowDrop = False
        Me.ctxtPriceID.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtPriceID.EllipsisString = "..."
        Me.ctxtPriceID.Enabled = False
        Me.ctxtPriceID.FieldName = "料金ID"
        Me.ctxtPriceID.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Key
        Me.ctxtPriceID.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtPriceID.Format = "9"
        Me.ctxtPriceID.HighlightText = True
        Me.ctxtPriceID.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ctxtPriceID.Location = New System.Drawing.Point(164, 4)
        Me.ctxtPriceID.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtPriceID.MaxLength = 10
        Me.ctxtPriceID.Name = "ctxtPriceID"
        Me.ctxtPriceID.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.ctxtPriceID.Size = New System.Drawing.Size(80, 20)
        Me.ctxtPriceID.TabIndex = 0
        Me.ctxtPriceID.Text = "10"
        '
        'clblPriceClass
        '
        Me.clblPriceClass.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.clblPriceClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblPriceClass.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblPriceClass.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPriceClass.ForeColor = System.Drawing.Color.Blue
        Me.clblPriceClass.Location = New System.Drawing.Point(60, 28)
        Me.clblPriceClass.Margin = New System.Windows.Forms.Padding(0)
        Me.clblPriceClass.Name = "clblPriceClass"
        Me.clblPriceClass.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblPriceClass.Size = New System.Drawing.Size(100, 20)
        Me.clblPriceClass.TabIndex = 0
        Me.clblPriceClass.Text = "料金種別"
        Me.clblPriceClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtPriceClass
        '
        Me.tblBase.SetColumnSpan(Me.ctxtPriceClass, 2)
        Me.ctxtPriceClass.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtPriceClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctxtPriceClass.DropDown.AllowDrop = False
        Me.ctxtPriceClass.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtPriceClass.EllipsisString = "..."
        Me.ctxtPriceClass.FieldName = "料金種別"
        Me.ctxtPriceClass.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.ctxtPriceClass.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtPriceClass.Format = "ＺH"
        Me.ctxtPriceClass.HighlightText = True
        Me.ctxtPriceClass.ImeMode = System.Windows.Forms.ImeMode.On
        Me.ctxtPriceClass.Location = New System.Drawing.Point(164, 28)
        Me.ctxtPriceClass.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtPriceClass.MaxLength = 40
        Me.ctxtPriceClass.Name = "ctxtPriceClass"
        Me.ctxtPriceClass.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.ctxtPriceClass.Size = New System.Drawing.Size(356, 20)
        Me.ctxtPriceClass.TabIndex = 1
        Me.ctxtPriceClass.Text = "Ｎ(40)"
        '
        'clblPriceID
        '
        Me.clblPriceID.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.clblPriceID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblPriceID.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblPriceID.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPriceID.ForeColor = System.Drawing.Color.Blue
        Me.clblPriceID.Location = New System.Drawing.Point(60, 4)
        Me.clblPriceID.Margin = New System.Windows.Forms.Padding(0)
        Me.clblPriceID.Name = "clblPriceID"
        Me.clblPriceID.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblPriceID.Size = New System.Drawing.Size(100, 20)
        Me.clblPriceID.TabIndex = 0
        Me.clblPriceID.Text = "料金ID"
        Me.clblPriceID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cpnlPriceKbn
        '
        Me.cpnlPriceKbn.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.cpnlPriceKbn.BorderColor = System.Drawing.Color.FromArgb(157, 185, 235)
        Me.cpnlPriceKbn.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.tblBase.SetColumnSpan(Me.cpnlPriceKbn, 2)
        Me.cpnlPriceKbn.Controls.Add(Me.crdoSales)
        Me.cpnlPriceKbn.Controls.Add(Me.crdoForward)
        Me.cpnlPriceKbn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cpnlPriceKbn.Location = New System.Drawing.Point(164, 52)
        Me.cpnlPriceKbn.Margin = New System.Windows.Forms.Padding(0)
        Me.cpnlPriceKbn.Name = "cpnlPriceKbn"
        Me.cpnlPriceKbn.Size = New System.Drawing.Size(356, 30)
        Me.cpnlPriceKbn.TabIndex = 2
        '
        'crdoSales
        '
        Me.crdoSales.Checked = True
        Me.crdoSales.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.crdoSales.Location = New System.Drawing.Point(16, 6)
        Me.crdoSales.Name = "crdoSales"
        Me.crdoSales.Size = New System.Drawing.Size(98, 20)
        Me.crdoSales.TabIndex = 0
        Me.crdoSales.TabStop = True
        Me.crdoSales.Text = "売上げ(課税)"
        Me.crdoSales.UseVisualStyleBackColor = True
        '
        'crdoForward
        '
        Me.crdoForward.CheckedValue = 2
        Me.crdoForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.crdoForward.Location = New System.Drawing.Point(117, 6)
        Me.crdoForward.Name = "crdoForward"
        Me.crdoForward.Size = New System.Drawing.Size(107, 20)
        Me.crdoForward.TabIndex = 1
        Me.crdoForward.Text = "立替え(非課税)"
        Me.crdoForward.UseVisualStyleBackColor = True
        '
        'clblPriceKbn
        '
        Me.clblPriceKbn.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.clblPriceKbn.BorderColor = System.Drawing.Color.FromArgb(157, 185, 235)
        Me.clblPriceKbn.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.clblPriceKbn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblPriceKbn.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblPriceKbn.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPriceKbn.ForeColor = System.Drawing.Color.Blue
        Me.clblPriceKbn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.clblPriceKbn.Location = New System.Drawing.Point(60, 52)
        Me.clblPriceKbn.Margin = New System.Windows.Forms.Padding(0)
        Me.clblPriceKbn.Name = "clblPriceKbn"
        Me.clblPriceKbn.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.clblPriceKbn.Size = New System.Drawing.Size(100, 30)
        Me.clblPriceKbn.TabIndex = 0
        Me.clblPriceKbn.Text = "料金区分"
        Me.clblPriceKbn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblValue
        '
        Me.clblValue.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.clblValue.BorderColor = System.Drawing.Color.FromArgb(157, 185, 235)
        Me.clblValue.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.tblBase.SetColumnSpan(Me.clblValue, 2)
        Me.clblValue.Controls.Add(Me.ctxtUnit)
        Me.clblValue.Controls.Add(Me.clblYen)
        Me.clblValue.Controls.Add(Me.cnumPrice)
        Me.clblValue.Controls.Add(Me.clblPrice)
        Me.clblValue.Controls.Add(Me.clblUnit)
        Me.clblValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblValue.Location = New System.Drawing.Point(164, 120)
        Me.clblValue.Margin = New System.Windows.Forms.Padding(0)
        Me.clblValue.Name = "clblValue"
        Me.clblValue.Size = New System.Drawing.Size(356, 30)
        Me.clblValue.TabIndex = 4
        '
        'ctxtUnit
        '
        Me.ctxtUnit.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.ctxtUnit.DropDown.AllowDrop = False
        Me.ctxtUnit.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtUnit.EllipsisString = "..."
        Me.ctxtUnit.FieldName = "単位"
        Me.ctxtUnit.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.ctxtUnit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtUnit.Format = "ＺH"
        Me.ctxtUnit.HighlightText = True
        Me.ctxtUnit.ImeMode = System.Windows.Forms.ImeMode.On
        Me.ctxtUnit.Location = New System.Drawing.Point(45, 5)
        Me.ctxtUnit.MaxLength = 20
        Me.ctxtUnit.Name = "ctxtUnit"
        Me.ctxtUnit.Size = New System.Drawing.Size(56, 20)
        Me.ctxtUnit.TabIndex = 0
        Me.ctxtUnit.Text = "Ｎ(20)"
        '
        'clblYen
        '
        Me.clblYen.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblYen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblYen.Location = New System.Drawing.Point(225, 5)
        Me.clblYen.Name = "clblYen"
        Me.clblYen.Size = New System.Drawing.Size(25, 20)
        Me.clblYen.TabIndex = 15
        Me.clblYen.Text = "円"
        Me.clblYen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cnumPrice
        '
        Me.cnumPrice.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField1.MinDigits = 0
        Me.cnumPrice.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.cnumPrice.ErrorString = Nothing
        Me.cnumPrice.FieldName = "料金"
        Me.cnumPrice.Fields.DecimalPart.MaxDigits = 2
        Me.cnumPrice.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.cnumPrice.Fields.IntegerPart.MaxDigits = 9
        Me.cnumPrice.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Normal
        Me.cnumPrice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cnumPrice.HighlightText = True
        Me.cnumPrice.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cnumPrice.Location = New System.Drawing.Point(144, 5)
        Me.cnumPrice.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.cnumPrice.MinValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.cnumPrice.Name = "cnumPrice"
        Me.cnumPrice.PopUpCalculator.AllowPopUp = False
        Me.cnumPrice.Size = New System.Drawing.Size(80, 20)
        Me.cnumPrice.TabIndex = 1
        '
        'clblPrice
        '
        Me.clblPrice.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblPrice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPrice.ForeColor = System.Drawing.Color.Blue
        Me.clblPrice.Location = New System.Drawing.Point(105, 5)
        Me.clblPrice.Name = "clblPrice"
        Me.clblPrice.Size = New System.Drawing.Size(38, 20)
        Me.clblPrice.TabIndex = 0
        Me.clblPrice.Text = "金額"
        Me.clblPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblUnit
        '
        Me.clblUnit.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.clblUnit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblUnit.ForeColor = System.Drawing.Color.Blue
        Me.clblUnit.Location = New System.Drawing.Point(8, 5)
        Me.clblUnit.Name = "clblUnit"
        Me.clblUnit.Size = New System.Drawing.Size(36, 20)
        Me.clblUnit.TabIndex = 0
        Me.clblUnit.Text = "単位"
        Me.clblUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PriceOtherEditData
        '
        Me.PriceOtherEditData.DataSetName = "PriceOtherEditData"
        Me.PriceOtherEditData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'M_ryoukin_fukaTableAdapter
        '
        Me.M_ryoukin_fukaTableAdapter.ClearBeforeFill = True
        '
        'tblBase
        '
        Me.tblBase.BackgroundImage = CType(resources.GetObject("tblBase.BackgroundImage"), System.Drawing.Image)
        Me.tblBase.ColumnCount = 6
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tblBase.Controls.Add(Me.clblPriceID, 1, 1)
        Me.tblBase.Controls.Add(Me.clblPriceClass, 1, 3)
        Me.tblBase.Controls.Add(Me.clblAmountKbn, 1, 7)
        Me.tblBase.Controls.Add(Me.clblPriceKbn, 1, 5)
        Me.tblBase.Controls.Add(Me.cpnlPriceKbn, 3, 5)
        Me.tblBase.Controls.Add(Me.ctxtPriceID, 3, 1)
        Me.tblBase.Controls.Add(Me.ctxtPriceClass, 3, 3)
        Me.tblBase.Controls.Add(Me.cpnlAmountKbn, 3, 7)
        Me.tblBase.Controls.Add(Me.clblValue, 3, 9)
        Me.tblBase.Controls.Add(Me.lblId, 4, 1)
        Me.tblBase.Controls.Add(Me.lblPrice, 1, 9)
        Me.tblBase.Location = New System.Drawing.Point(45, 97)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 11
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.Size = New System.Drawing.Size(580, 154)
        Me.tblBase.TabIndex = 9
        '
        'lblId
        '
        Me.lblId.AutoSize = True
        Me.lblId.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.lblId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblId.Location = New System.Drawing.Point(244, 5)
        Me.lblId.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(276, 18)
        Me.lblId.TabIndex = 5
        '
        'lblPrice
        '
        Me.lblPrice.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.lblPrice.BorderColor = System.Drawing.Color.FromArgb(157, 185, 235)
        Me.lblPrice.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.lblPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPrice.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.lblPrice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrice.ForeColor = System.Drawing.Color.Blue
        Me.lblPrice.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPrice.Location = New System.Drawing.Point(60, 120)
        Me.lblPrice.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblPrice.Size = New System.Drawing.Size(100, 30)
        Me.lblPrice.TabIndex = 7
        Me.lblPrice.Text = "料金"
        Me.lblPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackgroundImage = CType(resources.GetObject("TableLayoutPanel1.BackgroundImage"), System.Drawing.Image)
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ExLabel1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ExLabel2, 1, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ExLabel1
        '
        Me.ExLabel1.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.ExLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExLabel1.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.ExLabel1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExLabel1.ForeColor = System.Drawing.Color.Blue
        Me.ExLabel1.Location = New System.Drawing.Point(60, 20)
        Me.ExLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ExLabel1.Name = "ExLabel1"
        Me.ExLabel1.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.ExLabel1.Size = New System.Drawing.Size(100, 20)
        Me.ExLabel1.TabIndex = 0
        Me.ExLabel1.Text = "料金ID"
        Me.ExLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExLabel2
        '
        Me.ExLabel2.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.ExLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExLabel2.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.ExLabel2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExLabel2.ForeColor = System.Drawing.Color.Blue
        Me.ExLabel2.Location = New System.Drawing.Point(60, 60)
        Me.ExLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ExLabel2.Name = "ExLabel2"
        Me.ExLabel2.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.ExLabel2.Size = New System.Drawing.Size(100, 40)
        Me.ExLabel2.TabIndex = 0
        Me.ExLabel2.Text = "料金種別"
        Me.ExLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExLabel3
        '
        Me.ExLabel3.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.ExLabel3.BorderColor = System.Drawing.Color.FromArgb(157, 185, 235)
        Me.ExLabel3.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.FixedSingle
        Me.ExLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExLabel3.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Required
        Me.ExLabel3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExLabel3.ForeColor = System.Drawing.Color.Blue
        Me.ExLabel3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ExLabel3.Location = New System.Drawing.Point(60, 40)
        Me.ExLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ExLabel3.Name = "ExLabel3"
        Me.ExLabel3.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.ExLabel3.Size = New System.Drawing.Size(100, 30)
        Me.ExLabel3.TabIndex = 0
        Me.ExLabel3.Text = "数量区分"
        Me.ExLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OptionPriceEditForm
        '
        Me.ClientSize = New System.Drawing.Size(670, 350)
        Me.Controls.Add(Me.tblBase)
        Me.Name = "OptionPriceEditForm"
        Me.Text = "付加料金登録"
        Me.Controls.SetChildIndex(Me.clblUpdOpe, 0)
        Me.Controls.SetChildIndex(Me.ctxtUpdDate, 0)
        Me.Controls.SetChildIndex(Me.clblUpdDate, 0)
        Me.Controls.SetChildIndex(Me.ctxtUpdOpe, 0)
        Me.Controls.SetChildIndex(Me.tblBase, 0)
        Me.Controls.SetChildIndex(Me.picLogo, 0)
        Me.Controls.SetChildIndex(Me.cbtnClose, 0)
        Me.Controls.SetChildIndex(Me.cbtnRegist, 0)
        Me.Controls.SetChildIndex(Me.cbtnClear, 0)
        Me.Controls.SetChildIndex(Me.cbtnDelete, 0)
        Me.Controls.SetChildIndex(Me.clblRegDate, 0)
        Me.Controls.SetChildIndex(Me.ctxtRegDate, 0)
        Me.Controls.SetChildIndex(Me.clblRegOpe, 0)
        Me.Controls.SetChildIndex(Me.ctxtRegOpe, 0)
        CType(Me.ctxtUpdOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtRegOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtUpdDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtRegDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cpnlAmountKbn.ResumeLayout(False)
        CType(Me.ctxtPriceID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtPriceClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cpnlPriceKbn.ResumeLayout(False)
        Me.clblValue.ResumeLayout(False)
        CType(Me.ctxtUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cnumPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PriceOtherEditData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PriceOtherEditData As Belmeren.dss.Business.PriceOtherEditData
    Friend WithEvents M_ryoukin_fukaTableAdapter As Belmeren.dss.Business.PriceOtherEditDataTableAdapters.m_ryoukin_fukaTableAdapter
    Private WithEvents cpnlAmountKbn As Belmeren.Tools.Controls2.ExPanel
    Private WithEvents cpnlPriceKbn As Belmeren.Tools.Controls2.ExPanel
    Private WithEvents clblValue As Belmeren.Tools.Controls2.ExPanel
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents lblId As System.Windows.Forms.Label
    Private WithEvents crdoTime As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents crdoAmount As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents crdoDistance As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents clblAmountKbn As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents ctxtPriceID As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents clblPriceClass As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents ctxtPriceClass As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents clblPriceID As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents crdoSales As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents crdoForward As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents clblPriceKbn As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblUnit As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents cnumPrice As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents clblPrice As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblYen As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents ctxtUnit As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents lblPrice As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ExLabel1 As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents ExLabel2 As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents ExLabel3 As Belmeren.Tools.Controls2.ExLabel
End Class
