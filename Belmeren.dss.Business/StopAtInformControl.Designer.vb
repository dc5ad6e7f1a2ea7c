<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StopAtInformControl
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

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.txtCount = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnShow = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grdStopAt = New Belmeren.Tools.Controls2.ExDataGridView()
        Me.denpyou_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Order = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.account_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customerCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kaisha_code = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CustomerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kokyaku_mei_kana = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.yuubin_bangou = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.juusho1_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.juusho1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Address = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.juusho2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.juusho3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.shiten_mei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.busho_mei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tantousha_mei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bikou = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TEL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tachiyori_kubun_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StopAtType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kanryou_date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.receiver = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sign_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.reserve_flg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kakutei_flg = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.yotei_date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tblBase.SuspendLayout()
        Me.tlpLeft.SuspendLayout()
        CType(Me.txtCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdStopAt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tblBase
        '
        Me.tblBase.BackgroundImage = My.Resources.Resources.order_bg001
        Me.tblBase.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tblBase.ColumnCount = 6
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblBase.Controls.Add(Me.tlpLeft, 4, 1)
        Me.tblBase.Controls.Add(Me.btnShow, 4, 3)
        Me.tblBase.Controls.Add(Me.Label1, 1, 1)
        Me.tblBase.Controls.Add(Me.grdStopAt, 2, 1)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 6
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblBase.Size = New System.Drawing.Size(628, 156)
        Me.tblBase.TabIndex = 0
        '
        'tlpLeft
        '
        Me.tlpLeft.BackColor = System.Drawing.Color.Transparent
        Me.tlpLeft.ColumnCount = 4
        Me.tblBase.SetColumnSpan(Me.tlpLeft, 2)
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpLeft.Controls.Add(Me.txtCount, 1, 0)
        Me.tlpLeft.Controls.Add(Me.Label2, 2, 0)
        Me.tlpLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLeft.Location = New System.Drawing.Point(516, 10)
        Me.tlpLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpLeft.Name = "tlpLeft"
        Me.tlpLeft.RowCount = 1
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.Size = New System.Drawing.Size(112, 22)
        Me.tlpLeft.TabIndex = 1
        '
        'txtCount
        '
        Me.txtCount.BackColor = System.Drawing.Color.AliceBlue
        Me.txtCount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCount.DropDown.AllowDrop = False
        Me.txtCount.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtCount.EllipsisString = "..."
        Me.txtCount.FieldName = Nothing
        Me.txtCount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Numeric
        Me.txtCount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCount.Format = "9"
        Me.txtCount.HighlightText = True
        Me.txtCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCount.Location = New System.Drawing.Point(24, 0)
        Me.txtCount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCount.MaxLength = 2
        Me.txtCount.Name = "txtCount"
        Me.txtCount.ReadOnly = True
        Me.txtCount.Size = New System.Drawing.Size(40, 22)
        Me.txtCount.TabIndex = 1
        Me.txtCount.Text = "0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(64, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 22)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "件"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnShow
        '
        Me.btnShow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnShow.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnShow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShow.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnShow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnShow.Location = New System.Drawing.Point(516, 40)
        Me.btnShow.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(84, 30)
        Me.btnShow.TabIndex = 4
        Me.btnShow.Text = "立寄先表示"
        Me.btnShow.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Image = My.Resources.Resources.stopat_title
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(22, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.tblBase.SetRowSpan(Me.Label1, 4)
        Me.Label1.Size = New System.Drawing.Size(28, 136)
        Me.Label1.TabIndex = 5
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grdStopAt
        '
        Me.grdStopAt.AllowUserToAddRows = False
        Me.grdStopAt.AllowUserToDeleteRows = False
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
        Me.grdStopAt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.denpyou_id, Me.Order, Me.id, Me.account_id, Me.customerCode, Me.kaisha_code, Me.CustomerName, Me.kokyaku_mei_kana, Me.yuubin_bangou, Me.juusho1_id, Me.juusho1, Me.Address, Me.juusho2, Me.juusho3, Me.shiten_mei, Me.busho_mei, Me.tantousha_mei, Me.bikou, Me.TEL, Me.tachiyori_kubun_id, Me.StopAtType, Me.kanryou_date, Me.receiver, Me.sex, Me.sign_, Me.reserve_flg, Me.kakutei_flg, Me.yotei_date})
        Me.grdStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStopAt.EnableHeadersVisualStyles = False
        Me.grdStopAt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdStopAt.Location = New System.Drawing.Point(50, 10)
        Me.grdStopAt.Margin = New System.Windows.Forms.Padding(0)
        Me.grdStopAt.MultiSelect = False
        Me.grdStopAt.Name = "grdStopAt"
        Me.grdStopAt.ReadOnly = True
        Me.grdStopAt.RowHeadersVisible = False
        Me.tblBase.SetRowSpan(Me.grdStopAt, 4)
        Me.grdStopAt.RowTemplate.Height = 21
        Me.grdStopAt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdStopAt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdStopAt.Size = New System.Drawing.Size(462, 136)
        Me.grdStopAt.TabIndex = 2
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
        Me.Order.FillWeight = 40.0!
        Me.Order.HeaderText = "順序"
        Me.Order.Name = "Order"
        Me.Order.ReadOnly = True
        Me.Order.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'id
        '
        Me.id.DataPropertyName = "id"
        Me.id.HeaderText = "id"
        Me.id.Name = "id"
        Me.id.ReadOnly = True
        Me.id.Visible = False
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
        Me.customerCode.HeaderText = "customerCode"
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
        'Address
        '
        Me.Address.DataPropertyName = "juusho"
        Me.Address.FillWeight = 150.0!
        Me.Address.HeaderText = "住所"
        Me.Address.Name = "Address"
        Me.Address.ReadOnly = True
        Me.Address.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'shiten_mei
        '
        Me.shiten_mei.DataPropertyName = "shiten_mei"
        Me.shiten_mei.HeaderText = "shiten_mei"
        Me.shiten_mei.Name = "shiten_mei"
        Me.shiten_mei.ReadOnly = True
        Me.shiten_mei.Visible = False
        '
        'busho_mei
        '
        Me.busho_mei.DataPropertyName = "busho_mei"
        Me.busho_mei.HeaderText = "busho_mei"
        Me.busho_mei.Name = "busho_mei"
        Me.busho_mei.ReadOnly = True
        Me.busho_mei.Visible = False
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
        'TEL
        '
        Me.TEL.DataPropertyName = "tel"
        Me.TEL.FillWeight = 80.0!
        Me.TEL.HeaderText = "TEL"
        Me.TEL.Name = "TEL"
        Me.TEL.ReadOnly = True
        Me.TEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'tachiyori_kubun_id
        '
        Me.tachiyori_kubun_id.DataPropertyName = "tachiyori_kubun_id"
        Me.tachiyori_kubun_id.HeaderText = "tachiyori_kubun_id"
        Me.tachiyori_kubun_id.Name = "tachiyori_kubun_id"
        Me.tachiyori_kubun_id.ReadOnly = True
        Me.tachiyori_kubun_id.Visible = False
        '
        'StopAtType
        '
        Me.StopAtType.DataPropertyName = "tachiyori_kubun_mei"
        Me.StopAtType.FillWeight = 80.0!
        Me.StopAtType.HeaderText = "区分"
        Me.StopAtType.Name = "StopAtType"
        Me.StopAtType.ReadOnly = True
        Me.StopAtType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        Me.kakutei_flg.Name = "kakutei_flg"
        Me.kakutei_flg.ReadOnly = True
        Me.kakutei_flg.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.kakutei_flg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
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
        'StopAtInformControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tblBase)
        Me.Name = "StopAtInformControl"
        Me.Size = New System.Drawing.Size(628, 156)
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        Me.tlpLeft.ResumeLayout(False)
        Me.tlpLeft.PerformLayout()
        CType(Me.txtCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdStopAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpLeft As System.Windows.Forms.TableLayoutPanel
    Private WithEvents txtCount As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents Label2 As Label
    Private WithEvents btnShow As Belmeren.Tools.Controls2.ExButton
    Private WithEvents grdStopAt As Belmeren.Tools.Controls2.ExDataGridView
    Private WithEvents Label1 As Label
    Friend WithEvents denpyou_id As DataGridViewTextBoxColumn
    Friend WithEvents Order As DataGridViewTextBoxColumn
    Friend WithEvents id As DataGridViewTextBoxColumn
    Friend WithEvents account_id As DataGridViewTextBoxColumn
    Friend WithEvents customerCode As DataGridViewTextBoxColumn
    Friend WithEvents kaisha_code As DataGridViewTextBoxColumn
    Friend WithEvents CustomerName As DataGridViewTextBoxColumn
    Friend WithEvents kokyaku_mei_kana As DataGridViewTextBoxColumn
    Friend WithEvents yuubin_bangou As DataGridViewTextBoxColumn
    Friend WithEvents juusho1_id As DataGridViewTextBoxColumn
    Friend WithEvents juusho1 As DataGridViewTextBoxColumn
    Friend WithEvents Address As DataGridViewTextBoxColumn
    Friend WithEvents juusho2 As DataGridViewTextBoxColumn
    Friend WithEvents juusho3 As DataGridViewTextBoxColumn
    Friend WithEvents shiten_mei As DataGridViewTextBoxColumn
    Friend WithEvents busho_mei As DataGridViewTextBoxColumn
    Friend WithEvents tantousha_mei As DataGridViewTextBoxColumn
    Friend WithEvents bikou As DataGridViewTextBoxColumn
    Friend WithEvents TEL As DataGridViewTextBoxColumn
    Friend WithEvents tachiyori_kubun_id As DataGridViewTextBoxColumn
    Friend WithEvents StopAtType As DataGridViewTextBoxColumn
    Friend WithEvents kanryou_date As DataGridViewTextBoxColumn
    Friend WithEvents receiver As DataGridViewTextBoxColumn
    Friend WithEvents sex As DataGridViewTextBoxColumn
    Friend WithEvents sign_ As DataGridViewTextBoxColumn
    Friend WithEvents reserve_flg As DataGridViewTextBoxColumn
    Friend WithEvents kakutei_flg As DataGridViewCheckBoxColumn
    Friend WithEvents yotei_date As DataGridViewTextBoxColumn
End Class
