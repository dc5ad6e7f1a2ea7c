Imports Belmeren.dss.Forms2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class OptionChargeForm
    Inherits BaseForm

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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionChargeForm))
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField3 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberDecimalSeparatorDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField()
        Dim NumberDecimalPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.grdOption = New Belmeren.Tools.Controls2.ExDataGridView()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClear = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnDelete = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnAdd = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.tlpData = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboChargeType = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numUnit = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPrice = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numCount = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.txtUnit = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.tlpChargeType = New System.Windows.Forms.TableLayoutPanel()
        Me.rdoUriage = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoTatekae = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.rdoCount = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoDistance = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoTime = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.denpyou_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fuka_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chargeType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fuka_ryoukin_kubun_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fuka_suuryou_kubun_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chargeKubun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.countKubun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tanka = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.count = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tani = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tblBase.SuspendLayout()
        CType(Me.grdOption, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFooter.SuspendLayout()
        Me.tlpData.SuspendLayout()
        CType(Me.numUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpChargeType.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 3
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.Controls.Add(Me.grdOption, 1, 1)
        Me.tblBase.Controls.Add(Me.tlpFooter, 1, 5)
        Me.tblBase.Controls.Add(Me.tlpData, 1, 3)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 7
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.Size = New System.Drawing.Size(534, 513)
        Me.tblBase.TabIndex = 0
        '
        'grdOption
        '
        Me.grdOption.AllowUserToAddRows = False
        Me.grdOption.AllowUserToDeleteRows = False
        Me.grdOption.AllowUserToResizeRows = False
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.grdOption.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle26
        Me.grdOption.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle25.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdOption.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle25
        Me.grdOption.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdOption.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.denpyou_id, Me.fuka_id, Me.chargeType, Me.fuka_ryoukin_kubun_id, Me.fuka_suuryou_kubun_id, Me.chargeKubun, Me.countKubun, Me.tanka, Me.count, Me.tani, Me.total})
        Me.grdOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdOption.EnableHeadersVisualStyles = False
        Me.grdOption.Location = New System.Drawing.Point(8, 8)
        Me.grdOption.Margin = New System.Windows.Forms.Padding(0)
        Me.grdOption.MultiSelect = False
        Me.grdOption.Name = "grdOption"
        Me.grdOption.ReadOnly = True
        Me.grdOption.RowHeadersVisible = False
        Me.grdOption.RowTemplate.Height = 21
        Me.grdOption.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdOption.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdOption.Size = New System.Drawing.Size(518, 319)
        Me.grdOption.TabIndex = 0
        '
        'tlpFooter
        '
        Me.tlpFooter.ColumnCount = 7
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpFooter.Controls.Add(Me.btnClear, 0, 0)
        Me.tlpFooter.Controls.Add(Me.btnDelete, 2, 0)
        Me.tlpFooter.Controls.Add(Me.btnAdd, 4, 0)
        Me.tlpFooter.Controls.Add(Me.btnClose, 6, 0)
        Me.tlpFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFooter.Location = New System.Drawing.Point(8, 475)
        Me.tlpFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFooter.Name = "tlpFooter"
        Me.tlpFooter.RowCount = 1
        Me.tlpFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.Size = New System.Drawing.Size(518, 30)
        Me.tlpFooter.TabIndex = 1
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnClear.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClear.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClear.Location = New System.Drawing.Point(0, 0)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(93, 30)
        Me.btnClear.TabIndex = 0
        Me.btnClear.Text = "クリア"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDelete.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDelete.Location = New System.Drawing.Point(163, 0)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(93, 30)
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Text = "削　除"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.LightCyan
        Me.btnAdd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAdd.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.Navy
        Me.btnAdd.Location = New System.Drawing.Point(260, 0)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(93, 30)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "追　加"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.MistyRose
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.btnClose.Location = New System.Drawing.Point(423, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(95, 30)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'tlpData
        '
        Me.tlpData.BackgroundImage = CType(resources.GetObject("tlpData.BackgroundImage"), System.Drawing.Image)
        Me.tlpData.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tlpData.ColumnCount = 9
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpData.Controls.Add(Me.Label1, 1, 1)
        Me.tlpData.Controls.Add(Me.cboChargeType, 2, 1)
        Me.tlpData.Controls.Add(Me.Label2, 1, 3)
        Me.tlpData.Controls.Add(Me.Label3, 1, 5)
        Me.tlpData.Controls.Add(Me.Label5, 1, 7)
        Me.tlpData.Controls.Add(Me.Label4, 1, 9)
        Me.tlpData.Controls.Add(Me.Label6, 4, 7)
        Me.tlpData.Controls.Add(Me.Label8, 3, 7)
        Me.tlpData.Controls.Add(Me.Label9, 6, 9)
        Me.tlpData.Controls.Add(Me.numUnit, 2, 7)
        Me.tlpData.Controls.Add(Me.numPrice, 5, 9)
        Me.tlpData.Controls.Add(Me.numCount, 2, 9)
        Me.tlpData.Controls.Add(Me.txtUnit, 5, 7)
        Me.tlpData.Controls.Add(Me.tlpChargeType, 2, 3)
        Me.tlpData.Controls.Add(Me.TableLayoutPanel2, 2, 5)
        Me.tlpData.Controls.Add(Me.Label7, 3, 9)
        Me.tlpData.Controls.Add(Me.Label10, 6, 7)
        Me.tlpData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpData.Location = New System.Drawing.Point(8, 339)
        Me.tlpData.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpData.Name = "tlpData"
        Me.tlpData.RowCount = 11
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpData.Size = New System.Drawing.Size(518, 124)
        Me.tlpData.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(40, 4)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "料金種別"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboChargeType
        '
        Me.tlpData.SetColumnSpan(Me.cboChargeType, 6)
        Me.cboChargeType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboChargeType.DropDownHeight = 600
        Me.cboChargeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChargeType.FieldName = Nothing
        Me.cboChargeType.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.NotSet
        Me.cboChargeType.FormattingEnabled = True
        Me.cboChargeType.IntegralHeight = False
        Me.cboChargeType.ItemHeight = 12
        Me.cboChargeType.ItemID = Nothing
        Me.cboChargeType.Location = New System.Drawing.Point(120, 4)
        Me.cboChargeType.Margin = New System.Windows.Forms.Padding(0)
        Me.cboChargeType.MaxDropDownItems = 25
        Me.cboChargeType.Name = "cboChargeType"
        Me.cboChargeType.Size = New System.Drawing.Size(358, 20)
        Me.cboChargeType.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(40, 28)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "料金区分"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(40, 52)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "数量区分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(40, 76)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "単価"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(40, 100)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "数量"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(225, 77)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label6.Size = New System.Drawing.Size(40, 18)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "単位"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(200, 77)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label8.Size = New System.Drawing.Size(25, 18)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "円"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpData.SetColumnSpan(Me.Label9, 2)
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(345, 101)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label9.Size = New System.Drawing.Size(133, 18)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "円"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numUnit
        '
        Me.numUnit.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField1.MinDigits = 0
        Me.numUnit.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.numUnit.ErrorString = Nothing
        Me.numUnit.FieldName = Nothing
        Me.numUnit.Fields.DecimalPart.MaxDigits = 0
        Me.numUnit.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numUnit.Fields.IntegerPart.MaxDigits = 9
        Me.numUnit.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.NotSet
        Me.numUnit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numUnit.HighlightText = True
        Me.numUnit.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numUnit.Location = New System.Drawing.Point(120, 76)
        Me.numUnit.Margin = New System.Windows.Forms.Padding(0)
        Me.numUnit.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numUnit.MinValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numUnit.Name = "numUnit"
        Me.numUnit.PopUpCalculator.AllowPopUp = False
        Me.numUnit.Size = New System.Drawing.Size(80, 20)
        Me.numUnit.TabIndex = 10
        '
        'numPrice
        '
        Me.numPrice.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {3, 3, 0}
        Me.numPrice.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.numPrice.ErrorString = Nothing
        Me.numPrice.FieldName = Nothing
        Me.numPrice.Fields.DecimalPart.MaxDigits = 0
        Me.numPrice.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPrice.Fields.IntegerPart.MaxDigits = 9
        Me.numPrice.Fields.IntegerPart.MinDigits = 1
        Me.numPrice.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.NotSet
        Me.numPrice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPrice.HighlightText = True
        Me.numPrice.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPrice.Location = New System.Drawing.Point(265, 100)
        Me.numPrice.Margin = New System.Windows.Forms.Padding(0)
        Me.numPrice.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numPrice.MinValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numPrice.Name = "numPrice"
        Me.numPrice.PopUpCalculator.AllowPopUp = False
        Me.numPrice.Size = New System.Drawing.Size(80, 20)
        Me.numPrice.TabIndex = 11
        '
        'numCount
        '
        Me.numCount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField3.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField3.MinDigits = 0
        NumberDecimalPartDisplayField1.MaxDigits = 2
        Me.numCount.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField3, NumberIntegerPartDisplayField3, NumberDecimalSeparatorDisplayField1, NumberDecimalPartDisplayField1})
        Me.numCount.ErrorString = Nothing
        Me.numCount.FieldName = Nothing
        Me.numCount.Fields.DecimalPart.MaxDigits = 2
        Me.numCount.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numCount.Fields.IntegerPart.MaxDigits = 9
        Me.numCount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.NotSet
        Me.numCount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numCount.HighlightText = True
        Me.numCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numCount.Location = New System.Drawing.Point(120, 100)
        Me.numCount.Margin = New System.Windows.Forms.Padding(0)
        Me.numCount.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numCount.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numCount.Name = "numCount"
        Me.numCount.PopUpCalculator.AllowPopUp = False
        Me.numCount.Size = New System.Drawing.Size(80, 20)
        Me.numCount.TabIndex = 12
        Me.numCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtUnit
        '
        Me.txtUnit.BackColor = System.Drawing.Color.AliceBlue
        Me.txtUnit.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUnit.DropDown.AllowDrop = False
        Me.txtUnit.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.[Auto]
        Me.txtUnit.EllipsisString = "..."
        Me.txtUnit.FieldName = Nothing
        Me.txtUnit.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.NotSet
        Me.txtUnit.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtUnit.HighlightText = True
        Me.txtUnit.Location = New System.Drawing.Point(265, 76)
        Me.txtUnit.Margin = New System.Windows.Forms.Padding(0)
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.ReadOnly = True
        Me.txtUnit.Size = New System.Drawing.Size(80, 20)
        Me.txtUnit.TabIndex = 13
        '
        'tlpChargeType
        '
        Me.tlpChargeType.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpChargeType.ColumnCount = 3
        Me.tlpData.SetColumnSpan(Me.tlpChargeType, 6)
        Me.tlpChargeType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpChargeType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpChargeType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpChargeType.Controls.Add(Me.rdoUriage, 0, 0)
        Me.tlpChargeType.Controls.Add(Me.rdoTatekae, 1, 0)
        Me.tlpChargeType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChargeType.Location = New System.Drawing.Point(121, 29)
        Me.tlpChargeType.Margin = New System.Windows.Forms.Padding(1, 1, 0, 1)
        Me.tlpChargeType.Name = "tlpChargeType"
        Me.tlpChargeType.RowCount = 1
        Me.tlpChargeType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpChargeType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tlpChargeType.Size = New System.Drawing.Size(357, 18)
        Me.tlpChargeType.TabIndex = 14
        '
        'rdoUriage
        '
        Me.rdoUriage.AutoSize = True
        Me.rdoUriage.Checked = True
        Me.rdoUriage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoUriage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoUriage.Location = New System.Drawing.Point(0, 0)
        Me.rdoUriage.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoUriage.Name = "rdoUriage"
        Me.rdoUriage.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.rdoUriage.ReadOnly = True
        Me.rdoUriage.Size = New System.Drawing.Size(110, 18)
        Me.rdoUriage.TabIndex = 0
        Me.rdoUriage.TabStop = True
        Me.rdoUriage.Text = "売上げ（課税）"
        Me.rdoUriage.UseVisualStyleBackColor = True
        '
        'rdoTatekae
        '
        Me.rdoTatekae.AutoSize = True
        Me.rdoTatekae.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoTatekae.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoTatekae.Location = New System.Drawing.Point(110, 0)
        Me.rdoTatekae.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoTatekae.Name = "rdoTatekae"
        Me.rdoTatekae.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.rdoTatekae.ReadOnly = True
        Me.rdoTatekae.Size = New System.Drawing.Size(120, 18)
        Me.rdoTatekae.TabIndex = 1
        Me.rdoTatekae.TabStop = True
        Me.rdoTatekae.Text = "立替え（非課税）"
        Me.rdoTatekae.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.tlpData.SetColumnSpan(Me.TableLayoutPanel2, 6)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.rdoCount, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.rdoDistance, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.rdoTime, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(121, 53)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(1, 1, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(357, 18)
        Me.TableLayoutPanel2.TabIndex = 15
        '
        'rdoCount
        '
        Me.rdoCount.AutoSize = True
        Me.rdoCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoCount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoCount.Location = New System.Drawing.Point(0, 0)
        Me.rdoCount.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoCount.Name = "rdoCount"
        Me.rdoCount.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.rdoCount.ReadOnly = True
        Me.rdoCount.Size = New System.Drawing.Size(110, 18)
        Me.rdoCount.TabIndex = 0
        Me.rdoCount.TabStop = True
        Me.rdoCount.Text = "数量　（回数）"
        Me.rdoCount.UseVisualStyleBackColor = True
        '
        'rdoDistance
        '
        Me.rdoDistance.AutoSize = True
        Me.rdoDistance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoDistance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoDistance.Location = New System.Drawing.Point(110, 0)
        Me.rdoDistance.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoDistance.Name = "rdoDistance"
        Me.rdoDistance.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.rdoDistance.ReadOnly = True
        Me.rdoDistance.Size = New System.Drawing.Size(75, 18)
        Me.rdoDistance.TabIndex = 1
        Me.rdoDistance.TabStop = True
        Me.rdoDistance.Text = "距離"
        Me.rdoDistance.UseVisualStyleBackColor = True
        '
        'rdoTime
        '
        Me.rdoTime.AutoSize = True
        Me.rdoTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdoTime.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoTime.Location = New System.Drawing.Point(185, 0)
        Me.rdoTime.Margin = New System.Windows.Forms.Padding(0)
        Me.rdoTime.Name = "rdoTime"
        Me.rdoTime.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.rdoTime.ReadOnly = True
        Me.rdoTime.Size = New System.Drawing.Size(75, 18)
        Me.rdoTime.TabIndex = 2
        Me.rdoTime.TabStop = True
        Me.rdoTime.Text = "時間"
        Me.rdoTime.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpData.SetColumnSpan(Me.Label7, 2)
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(200, 101)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label7.Size = New System.Drawing.Size(65, 18)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "金額"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tlpData.SetColumnSpan(Me.Label10, 2)
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(345, 77)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(133, 18)
        Me.Label10.TabIndex = 16
        '
        'denpyou_id
        '
        Me.denpyou_id.DataPropertyName = "OrderId"
        Me.denpyou_id.FillWeight = 50.0!
        Me.denpyou_id.HeaderText = "伝票ID"
        Me.denpyou_id.Name = "denpyou_id"
        Me.denpyou_id.ReadOnly = True
        Me.denpyou_id.Visible = False
        '
        'fuka_id
        '
        Me.fuka_id.DataPropertyName = "OptionId"
        Me.fuka_id.HeaderText = "付加ID"
        Me.fuka_id.Name = "fuka_id"
        Me.fuka_id.ReadOnly = True
        Me.fuka_id.Visible = False
        '
        'chargeType
        '
        Me.chargeType.DataPropertyName = "Name"
        Me.chargeType.FillWeight = 65.65144!
        Me.chargeType.HeaderText = "料金種別"
        Me.chargeType.Name = "chargeType"
        Me.chargeType.ReadOnly = True
        '
        'fuka_ryoukin_kubun_id
        '
        Me.fuka_ryoukin_kubun_id.DataPropertyName = "TaxTypeId"
        Me.fuka_ryoukin_kubun_id.HeaderText = "料金区分ID"
        Me.fuka_ryoukin_kubun_id.Name = "fuka_ryoukin_kubun_id"
        Me.fuka_ryoukin_kubun_id.ReadOnly = True
        Me.fuka_ryoukin_kubun_id.Visible = False
        '
        'fuka_suuryou_kubun_id
        '
        Me.fuka_suuryou_kubun_id.DataPropertyName = "PriceTypeId"
        Me.fuka_suuryou_kubun_id.HeaderText = "数量区分ID"
        Me.fuka_suuryou_kubun_id.Name = "fuka_suuryou_kubun_id"
        Me.fuka_suuryou_kubun_id.ReadOnly = True
        Me.fuka_suuryou_kubun_id.Visible = False
        '
        'chargeKubun
        '
        Me.chargeKubun.DataPropertyName = "TaxTypeName"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.chargeKubun.DefaultCellStyle = DataGridViewCellStyle13
        Me.chargeKubun.FillWeight = 32.82572!
        Me.chargeKubun.HeaderText = "料金区分"
        Me.chargeKubun.Name = "chargeKubun"
        Me.chargeKubun.ReadOnly = True
        '
        'countKubun
        '
        Me.countKubun.DataPropertyName = "PriceTypeName"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.countKubun.DefaultCellStyle = DataGridViewCellStyle14
        Me.countKubun.FillWeight = 32.82572!
        Me.countKubun.HeaderText = "数量区分"
        Me.countKubun.Name = "countKubun"
        Me.countKubun.ReadOnly = True
        '
        'tanka
        '
        Me.tanka.DataPropertyName = "UnitPrice"
        Me.tanka.HeaderText = "単価"
        Me.tanka.Name = "tanka"
        Me.tanka.ReadOnly = True
        Me.tanka.Visible = False
        '
        'count
        '
        Me.count.DataPropertyName = "Count"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.Format = "N2"
        DataGridViewCellStyle15.NullValue = Nothing
        Me.count.DefaultCellStyle = DataGridViewCellStyle15
        Me.count.FillWeight = 26.26057!
        Me.count.HeaderText = "数量"
        Me.count.Name = "count"
        Me.count.ReadOnly = True
        '
        'tani
        '
        Me.tani.DataPropertyName = "Unit"
        Me.tani.HeaderText = "単位"
        Me.tani.Name = "tani"
        Me.tani.ReadOnly = True
        Me.tani.Visible = False
        '
        'total
        '
        Me.total.DataPropertyName = "Total"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = "N0"
        DataGridViewCellStyle16.NullValue = Nothing
        Me.total.DefaultCellStyle = DataGridViewCellStyle16
        Me.total.FillWeight = 30.0!
        Me.total.HeaderText = "合計金額"
        Me.total.Name = "total"
        Me.total.ReadOnly = True
        '
        'OptionChargeForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(534, 513)
        Me.Controls.Add(Me.tblBase)
        Me.Name = "OptionChargeForm"
        Me.Text = "付加料金"
        Me.tblBase.ResumeLayout(False)
        CType(Me.grdOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFooter.ResumeLayout(False)
        Me.tlpData.ResumeLayout(False)
        Me.tlpData.PerformLayout()
        CType(Me.numUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpChargeType.ResumeLayout(False)
        Me.tlpChargeType.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents grdOption As Belmeren.Tools.Controls2.ExDataGridView
    Private WithEvents btnClear As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnDelete As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnAdd As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnClose As Belmeren.Tools.Controls2.ExButton
    Private WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpData As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents cboChargeType As Belmeren.dss.Business.BizComboBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents numUnit As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numPrice As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numCount As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents txtUnit As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents tlpChargeType As System.Windows.Forms.TableLayoutPanel
    Private WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents rdoUriage As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents rdoTatekae As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents rdoCount As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents rdoDistance As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents rdoTime As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents denpyou_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fuka_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chargeType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fuka_ryoukin_kubun_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fuka_suuryou_kubun_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chargeKubun As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents countKubun As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tanka As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents count As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tani As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents total As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
