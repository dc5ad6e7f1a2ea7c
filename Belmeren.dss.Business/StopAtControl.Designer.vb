<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class StopAtControl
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim lblTitle As System.Windows.Forms.Label
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.cstStopAt = New Belmeren.dss.Business.CustomerControl
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel
        Me.grpStopAtType = New System.Windows.Forms.GroupBox
        Me.rdoBoth = New System.Windows.Forms.RadioButton
        Me.rdoDeliver = New System.Windows.Forms.RadioButton
        Me.rdoReceipt = New System.Windows.Forms.RadioButton
        Me.tlpRight = New System.Windows.Forms.TableLayoutPanel
        Me.tlpTitle = New System.Windows.Forms.TableLayoutPanel
        Me.grdStopAt = New Belmeren.Tools.Controls2.ExDataGridView
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel
        Me.btnAdd = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnChange = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnDelete = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnRoute = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.denpyou_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Order = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.customerId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.account_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.customerCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.kaisha_code = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CustomerName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.kokyaku_mei_kana = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.yuubin_bangou = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.juusho1_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.juusho1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Address2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.juusho2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.juusho3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Branch = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Post = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tantousha_mei = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.bikou = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tachiyori_kubun_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tachiyori_kubun_mei = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.kanryou_date = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.receiver = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.sex = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.sign_ = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.reserve_flg = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.kakutei_flg = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.yotei_date = New System.Windows.Forms.DataGridViewTextBoxColumn
        lblTitle = New System.Windows.Forms.Label()
        Me.tblBase.SuspendLayout()
        Me.tlpButtons.SuspendLayout()
        Me.grpStopAtType.SuspendLayout()
        Me.tlpRight.SuspendLayout()
        Me.tlpTitle.SuspendLayout()
        CType(Me.grdStopAt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        lblTitle.AutoSize = True
        lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        lblTitle.Location = New System.Drawing.Point(1, 1)
        lblTitle.Margin = New System.Windows.Forms.Padding(1)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New System.Drawing.Size(98, 18)
        lblTitle.TabIndex = 0
        lblTitle.Text = "立寄先情報"
        lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 3
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.Controls.Add(Me.cstStopAt, 0, 0)
        Me.tblBase.Controls.Add(Me.tlpButtons, 0, 1)
        Me.tblBase.Controls.Add(Me.tlpRight, 2, 0)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 2
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Size = New System.Drawing.Size(1226, 350)
        Me.tblBase.TabIndex = 0
        '
        'cstStopAt
        '
        Me.cstStopAt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cstStopAt.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Type
        Me.cstStopAt.CustomerType = Belmeren.dss.Business.CustomerType.StopAt
        Me.cstStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cstStopAt.FixButtonCaption = Nothing
        Me.cstStopAt.IsButtonAddressEnabled = False
        Me.cstStopAt.IsEditable = False
        Me.cstStopAt.IsOperation = False
        Me.cstStopAt.IsReadOnly = False
        Me.cstStopAt.IsRegular = False
        Me.cstStopAt.IsSelected = False
        Me.cstStopAt.IsVisible = False
        Me.cstStopAt.Location = New System.Drawing.Point(0, 0)
        Me.cstStopAt.Margin = New System.Windows.Forms.Padding(0)
        Me.cstStopAt.Name = "cstStopAt"
        Me.cstStopAt.Size = New System.Drawing.Size(609, 148)
        Me.cstStopAt.TabIndex = 0
        '
        'tlpButtons
        '
        Me.tlpButtons.ColumnCount = 7
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Controls.Add(Me.grpStopAtType, 1, 1)
        Me.tlpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpButtons.Location = New System.Drawing.Point(0, 148)
        Me.tlpButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 5
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(609, 202)
        Me.tlpButtons.TabIndex = 1
        '
        'grpStopAtType
        '
        Me.tlpButtons.SetColumnSpan(Me.grpStopAtType, 4)
        Me.grpStopAtType.Controls.Add(Me.rdoBoth)
        Me.grpStopAtType.Controls.Add(Me.rdoDeliver)
        Me.grpStopAtType.Controls.Add(Me.rdoReceipt)
        Me.grpStopAtType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpStopAtType.Location = New System.Drawing.Point(11, 11)
        Me.grpStopAtType.Name = "grpStopAtType"
        Me.grpStopAtType.Padding = New System.Windows.Forms.Padding(0)
        Me.grpStopAtType.Size = New System.Drawing.Size(274, 38)
        Me.grpStopAtType.TabIndex = 0
        Me.grpStopAtType.TabStop = False
        Me.grpStopAtType.Text = "立寄区分"
        '
        'rdoBoth
        '
        Me.rdoBoth.AutoSize = True
        Me.rdoBoth.Location = New System.Drawing.Point(147, 16)
        Me.rdoBoth.Name = "rdoBoth"
        Me.rdoBoth.Size = New System.Drawing.Size(109, 16)
        Me.rdoBoth.TabIndex = 2
        Me.rdoBoth.Text = "お引取り＆お届け"
        Me.rdoBoth.UseVisualStyleBackColor = True
        '
        'rdoDeliver
        '
        Me.rdoDeliver.AutoSize = True
        Me.rdoDeliver.Checked = True
        Me.rdoDeliver.Location = New System.Drawing.Point(82, 16)
        Me.rdoDeliver.Name = "rdoDeliver"
        Me.rdoDeliver.Size = New System.Drawing.Size(55, 16)
        Me.rdoDeliver.TabIndex = 1
        Me.rdoDeliver.TabStop = True
        Me.rdoDeliver.Text = "お届け"
        Me.rdoDeliver.UseVisualStyleBackColor = True
        '
        'rdoReceipt
        '
        Me.rdoReceipt.AutoSize = True
        Me.rdoReceipt.Location = New System.Drawing.Point(12, 16)
        Me.rdoReceipt.Name = "rdoReceipt"
        Me.rdoReceipt.Size = New System.Drawing.Size(65, 16)
        Me.rdoReceipt.TabIndex = 0
        Me.rdoReceipt.Text = "お引取り"
        Me.rdoReceipt.UseVisualStyleBackColor = True
        '
        'tlpRight
        '
        Me.tlpRight.ColumnCount = 1
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.Controls.Add(Me.tlpTitle, 0, 0)
        Me.tlpRight.Controls.Add(Me.grdStopAt, 0, 4)
        Me.tlpRight.Controls.Add(Me.tlpFooter, 0, 2)
        Me.tlpRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRight.Location = New System.Drawing.Point(617, 0)
        Me.tlpRight.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpRight.Name = "tlpRight"
        Me.tlpRight.RowCount = 6
        Me.tblBase.SetRowSpan(Me.tlpRight, 2)
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tlpRight.Size = New System.Drawing.Size(609, 350)
        Me.tlpRight.TabIndex = 2
        '
        'tlpTitle
        '
        Me.tlpTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.tlpTitle.ColumnCount = 2
        Me.tlpTitle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpTitle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTitle.Controls.Add(lblTitle, 0, 0)
        Me.tlpTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTitle.Location = New System.Drawing.Point(0, 0)
        Me.tlpTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTitle.Name = "tlpTitle"
        Me.tlpTitle.RowCount = 1
        Me.tlpTitle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpTitle.Size = New System.Drawing.Size(609, 20)
        Me.tlpTitle.TabIndex = 0
        '
        'grdStopAt
        '
        Me.grdStopAt.AllowDrop = True
        Me.grdStopAt.AllowUserToAddRows = False
        Me.grdStopAt.AllowUserToDeleteRows = False
        Me.grdStopAt.AllowUserToResizeColumns = False
        Me.grdStopAt.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.grdStopAt.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdStopAt.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStopAt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdStopAt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdStopAt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.denpyou_id, Me.Order, Me.customerId, Me.account_id, Me.customerCode, Me.kaisha_code, Me.CustomerName, Me.kokyaku_mei_kana, Me.yuubin_bangou, Me.juusho1_id, Me.juusho1, Me.Address2, Me.juusho2, Me.juusho3, Me.tel, Me.Branch, Me.Post, Me.tantousha_mei, Me.bikou, Me.tachiyori_kubun_id, Me.tachiyori_kubun_mei, Me.kanryou_date, Me.receiver, Me.sex, Me.sign_, Me.reserve_flg, Me.kakutei_flg, Me.yotei_date})
        Me.grdStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStopAt.EnableHeadersVisualStyles = False
        Me.grdStopAt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdStopAt.Location = New System.Drawing.Point(0, 66)
        Me.grdStopAt.Margin = New System.Windows.Forms.Padding(0)
        Me.grdStopAt.MultiSelect = False
        Me.grdStopAt.Name = "grdStopAt"
        Me.grdStopAt.ReadOnly = True
        Me.grdStopAt.RowHeadersVisible = False
        Me.grdStopAt.RowTemplate.Height = 21
        Me.grdStopAt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdStopAt.Size = New System.Drawing.Size(609, 236)
        Me.grdStopAt.TabIndex = 3
        '
        'tlpFooter
        '
        Me.tlpFooter.ColumnCount = 9
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.Controls.Add(Me.btnAdd, 0, 0)
        Me.tlpFooter.Controls.Add(Me.btnChange, 2, 0)
        Me.tlpFooter.Controls.Add(Me.btnDelete, 4, 0)
        Me.tlpFooter.Controls.Add(Me.btnRoute, 6, 0)
        Me.tlpFooter.Controls.Add(Me.btnClose, 8, 0)
        Me.tlpFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFooter.Location = New System.Drawing.Point(0, 28)
        Me.tlpFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFooter.Name = "tlpFooter"
        Me.tlpFooter.RowCount = 1
        Me.tlpFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.Size = New System.Drawing.Size(609, 30)
        Me.tlpFooter.TabIndex = 2
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAdd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAdd.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAdd.Location = New System.Drawing.Point(0, 0)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(93, 30)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "追　加"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnChange
        '
        Me.btnChange.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnChange.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnChange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnChange.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnChange.Location = New System.Drawing.Point(97, 0)
        Me.btnChange.Margin = New System.Windows.Forms.Padding(0)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(93, 30)
        Me.btnChange.TabIndex = 2
        Me.btnChange.Text = "変　更"
        Me.btnChange.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDelete.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDelete.Location = New System.Drawing.Point(194, 0)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(93, 30)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "削　除"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnRoute
        '
        Me.btnRoute.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRoute.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnRoute.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRoute.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRoute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRoute.Location = New System.Drawing.Point(291, 0)
        Me.btnRoute.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRoute.Name = "btnRoute"
        Me.btnRoute.Size = New System.Drawing.Size(93, 30)
        Me.btnRoute.TabIndex = 4
        Me.btnRoute.Text = "経路探索"
        Me.btnRoute.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.MistyRose
        Me.btnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.btnClose.Location = New System.Drawing.Point(516, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(93, 30)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'denpyou_id
        '
        Me.denpyou_id.DataPropertyName = "denpyou_id"
        Me.denpyou_id.HeaderText = "denpyou_id"
        Me.denpyou_id.Name = "denpyou_id"
        Me.denpyou_id.ReadOnly = True
        Me.denpyou_id.Visible = False
        '
        'Order
        '
        Me.Order.DataPropertyName = "order_no"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Order.DefaultCellStyle = DataGridViewCellStyle3
        Me.Order.FillWeight = 35.0!
        Me.Order.HeaderText = "順序"
        Me.Order.Name = "Order"
        Me.Order.ReadOnly = True
        Me.Order.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'customerId
        '
        Me.customerId.DataPropertyName = "id"
        Me.customerId.HeaderText = "customerId"
        Me.customerId.Name = "customerId"
        Me.customerId.ReadOnly = True
        Me.customerId.Visible = False
        '
        'account_id
        '
        Me.account_id.DataPropertyName = "account_id"
        Me.account_id.HeaderText = "account_id"
        Me.account_id.Name = "account_id"
        Me.account_id.ReadOnly = True
        Me.account_id.Visible = False
        '
        'customerCode
        '
        Me.customerCode.DataPropertyName = "kokyaku_code"
        Me.customerCode.HeaderText = "kokyaku_code"
        Me.customerCode.Name = "customerCode"
        Me.customerCode.ReadOnly = True
        Me.customerCode.Visible = False
        '
        'kaisha_code
        '
        Me.kaisha_code.DataPropertyName = "kaisha_code"
        Me.kaisha_code.HeaderText = "kaisha_code"
        Me.kaisha_code.Name = "kaisha_code"
        Me.kaisha_code.ReadOnly = True
        Me.kaisha_code.Visible = False
        '
        'CustomerName
        '
        Me.CustomerName.DataPropertyName = "kokyaku_mei"
        Me.CustomerName.FillWeight = 95.0!
        Me.CustomerName.HeaderText = "会社名"
        Me.CustomerName.Name = "CustomerName"
        Me.CustomerName.ReadOnly = True
        Me.CustomerName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'kokyaku_mei_kana
        '
        Me.kokyaku_mei_kana.DataPropertyName = "kokyaku_mei_kana"
        Me.kokyaku_mei_kana.HeaderText = "kokyaku_mei_kana"
        Me.kokyaku_mei_kana.Name = "kokyaku_mei_kana"
        Me.kokyaku_mei_kana.ReadOnly = True
        Me.kokyaku_mei_kana.Visible = False
        '
        'yuubin_bangou
        '
        Me.yuubin_bangou.DataPropertyName = "yuubin_bangou"
        Me.yuubin_bangou.HeaderText = "yuubin_bangou"
        Me.yuubin_bangou.Name = "yuubin_bangou"
        Me.yuubin_bangou.ReadOnly = True
        Me.yuubin_bangou.Visible = False
        '
        'juusho1_id
        '
        Me.juusho1_id.DataPropertyName = "juusho1_id"
        Me.juusho1_id.HeaderText = "juusho1_id"
        Me.juusho1_id.Name = "juusho1_id"
        Me.juusho1_id.ReadOnly = True
        Me.juusho1_id.Visible = False
        '
        'juusho1
        '
        Me.juusho1.DataPropertyName = "juusho1"
        Me.juusho1.HeaderText = "juusho1"
        Me.juusho1.Name = "juusho1"
        Me.juusho1.ReadOnly = True
        Me.juusho1.Visible = False
        '
        'Address2
        '
        Me.Address2.DataPropertyName = "juusho"
        Me.Address2.FillWeight = 150.0!
        Me.Address2.HeaderText = "住所"
        Me.Address2.Name = "Address2"
        Me.Address2.ReadOnly = True
        Me.Address2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'juusho2
        '
        Me.juusho2.DataPropertyName = "juusho2"
        Me.juusho2.HeaderText = "juusho2"
        Me.juusho2.Name = "juusho2"
        Me.juusho2.ReadOnly = True
        Me.juusho2.Visible = False
        '
        'juusho3
        '
        Me.juusho3.DataPropertyName = "juusho3"
        Me.juusho3.HeaderText = "juusho3"
        Me.juusho3.Name = "juusho3"
        Me.juusho3.ReadOnly = True
        Me.juusho3.Visible = False
        '
        'tel
        '
        Me.tel.DataPropertyName = "tel"
        dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.tel.DefaultCellStyle = dataGridViewCellStyle4
        Me.tel.FillWeight = 70.0!
        Me.tel.HeaderText = "電話番号"
        Me.tel.Name = "tel"
        Me.tel.ReadOnly = True
        '
        'Branch
        '
        Me.Branch.DataPropertyName = "shiten_mei"
        Me.Branch.FillWeight = 70.0!
        Me.Branch.HeaderText = "支店名"
        Me.Branch.Name = "Branch"
        Me.Branch.ReadOnly = True
        Me.Branch.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Post
        '
        Me.Post.DataPropertyName = "busho_mei"
        Me.Post.FillWeight = 70.0!
        Me.Post.HeaderText = "部署"
        Me.Post.Name = "Post"
        Me.Post.ReadOnly = True
        Me.Post.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'tantousha_mei
        '
        Me.tantousha_mei.DataPropertyName = "tantousha_mei"
        Me.tantousha_mei.HeaderText = "tantousha_mei"
        Me.tantousha_mei.Name = "tantousha_mei"
        Me.tantousha_mei.ReadOnly = True
        Me.tantousha_mei.Visible = False
        '
        'bikou
        '
        Me.bikou.DataPropertyName = "bikou"
        Me.bikou.HeaderText = "bikou"
        Me.bikou.Name = "bikou"
        Me.bikou.ReadOnly = True
        Me.bikou.Visible = False
        '
        'tachiyori_kubun_id
        '
        Me.tachiyori_kubun_id.DataPropertyName = "tachiyori_kubun_id"
        Me.tachiyori_kubun_id.HeaderText = "tachiyori_kubun_id"
        Me.tachiyori_kubun_id.Name = "tachiyori_kubun_id"
        Me.tachiyori_kubun_id.ReadOnly = True
        Me.tachiyori_kubun_id.Visible = False
        '
        'tachiyori_kubun_mei
        '
        Me.tachiyori_kubun_mei.DataPropertyName = "tachiyori_kubun_mei"
        Me.tachiyori_kubun_mei.HeaderText = "tachiyori_kubun_mei"
        Me.tachiyori_kubun_mei.Name = "tachiyori_kubun_mei"
        Me.tachiyori_kubun_mei.ReadOnly = True
        Me.tachiyori_kubun_mei.Visible = False
        '
        'kanryou_date
        '
        Me.kanryou_date.DataPropertyName = "kanryou_date"
        Me.kanryou_date.HeaderText = "完了日時"
        Me.kanryou_date.Name = "kanryou_date"
        Me.kanryou_date.ReadOnly = True
        Me.kanryou_date.Visible = False
        '
        'receiver
        '
        Me.receiver.DataPropertyName = "receiver"
        Me.receiver.HeaderText = "受取人名"
        Me.receiver.Name = "receiver"
        Me.receiver.ReadOnly = True
        Me.receiver.Visible = False
        '
        'sex
        '
        Me.sex.DataPropertyName = "sex"
        Me.sex.HeaderText = "性別"
        Me.sex.Name = "sex"
        Me.sex.ReadOnly = True
        Me.sex.Visible = False
        '
        'sign_
        '
        Me.sign_.DataPropertyName = "sign_"
        Me.sign_.HeaderText = "サイン"
        Me.sign_.Name = "sign_"
        Me.sign_.ReadOnly = True
        Me.sign_.Visible = False
        '
        'reserve_flg
        '
        Me.reserve_flg.DataPropertyName = "reserve_flg"
        Me.reserve_flg.HeaderText = "reserve_flg"
        Me.reserve_flg.Name = "reserve_flg"
        Me.reserve_flg.ReadOnly = True
        Me.reserve_flg.Visible = False
        '
        'kakutei_flg
        '
        Me.kakutei_flg.DataPropertyName = "kakutei_flg"
        Me.kakutei_flg.HeaderText = "kakutei_flg"
        Me.kakutei_flg.IndeterminateValue = "kakutei_flg"
        Me.kakutei_flg.Name = "kakutei_flg"
        Me.kakutei_flg.ReadOnly = True
        Me.kakutei_flg.Visible = False
        '
        'yotei_date
        '
        Me.yotei_date.DataPropertyName = "yotei_date"
        Me.yotei_date.HeaderText = "yotei_date"
        Me.yotei_date.Name = "yotei_date"
        Me.yotei_date.ReadOnly = True
        Me.yotei_date.Visible = False
        '
        'StopAtControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tblBase)
        Me.Name = "StopAtControl"
        Me.Size = New System.Drawing.Size(1226, 350)
        Me.tblBase.ResumeLayout(False)
        Me.tlpButtons.ResumeLayout(False)
        Me.grpStopAtType.ResumeLayout(False)
        Me.grpStopAtType.PerformLayout()
        Me.tlpRight.ResumeLayout(False)
        Me.tlpTitle.ResumeLayout(False)
        Me.tlpTitle.PerformLayout()
        CType(Me.grdStopAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents cstStopAt As Belmeren.dss.Business.CustomerControl
    Private WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel
    Private WithEvents grpStopAtType As System.Windows.Forms.GroupBox
    Private WithEvents rdoBoth As System.Windows.Forms.RadioButton
    Private WithEvents rdoDeliver As System.Windows.Forms.RadioButton
    Private WithEvents rdoReceipt As System.Windows.Forms.RadioButton
    Private WithEvents tlpRight As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpTitle As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnAdd As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnChange As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnDelete As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnRoute As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnClose As Belmeren.Tools.Controls2.ExButton
    Private WithEvents grdStopAt As Belmeren.Tools.Controls2.ExDataGridView
    Friend WithEvents denpyou_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Order As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents customerId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents customerCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kaisha_code As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CustomerName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kokyaku_mei_kana As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents yuubin_bangou As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents juusho1_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents juusho1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents juusho2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents juusho3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Branch As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Post As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tantousha_mei As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bikou As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tachiyori_kubun_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tachiyori_kubun_mei As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kanryou_date As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents receiver As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sign_ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents reserve_flg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kakutei_flg As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents yotei_date As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
