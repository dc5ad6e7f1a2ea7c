<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerDuplicateForm
    Inherits Belmeren.dss.Forms2.BaseForm

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.gridCustomer = New System.Windows.Forms.DataGridView()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnFixed = New System.Windows.Forms.Button()
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tblFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.customer_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.account_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customer_code = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kaisha_code = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customer_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customer_kana = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.yuubin_bangou = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Juusho1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customer_address = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.shiten_mei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.busho_mei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tantousha_mei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customer_telephone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pay_type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.account_mei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.account_person = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.gridCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblBase.SuspendLayout()
        Me.tblFooter.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridCustomer
        '
        Me.gridCustomer.AllowUserToAddRows = False
        Me.gridCustomer.AllowUserToDeleteRows = False
        Me.gridCustomer.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridCustomer.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(1, 2, 1, 2)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridCustomer.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.gridCustomer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridCustomer.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.customer_id, Me.account_id, Me.customer_code, Me.kaisha_code, Me.customer_name, Me.customer_kana, Me.yuubin_bangou, Me.Juusho1, Me.customer_address, Me.shiten_mei, Me.busho_mei, Me.tantousha_mei, Me.customer_telephone, Me.pay_type, Me.account_mei, Me.account_person})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridCustomer.DefaultCellStyle = DataGridViewCellStyle2
        Me.gridCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCustomer.EnableHeadersVisualStyles = False
        Me.gridCustomer.Location = New System.Drawing.Point(8, 63)
        Me.gridCustomer.Margin = New System.Windows.Forms.Padding(0)
        Me.gridCustomer.MultiSelect = False
        Me.gridCustomer.Name = "gridCustomer"
        Me.gridCustomer.ReadOnly = True
        Me.gridCustomer.RowHeadersVisible = False
        Me.gridCustomer.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.gridCustomer.RowTemplate.Height = 21
        Me.gridCustomer.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridCustomer.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridCustomer.Size = New System.Drawing.Size(1118, 613)
        Me.gridCustomer.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.MistyRose
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.btnClose.Location = New System.Drawing.Point(1028, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 30)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "閉じる(F12)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnFixed
        '
        Me.btnFixed.BackColor = System.Drawing.Color.LightCyan
        Me.btnFixed.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnFixed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFixed.ForeColor = System.Drawing.Color.Navy
        Me.btnFixed.Location = New System.Drawing.Point(930, 0)
        Me.btnFixed.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFixed.Name = "btnFixed"
        Me.btnFixed.Size = New System.Drawing.Size(90, 30)
        Me.btnFixed.TabIndex = 1
        Me.btnFixed.Text = "確定(F11)"
        Me.btnFixed.UseVisualStyleBackColor = False
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 3
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.Controls.Add(Me.tblFooter, 1, 4)
        Me.tblBase.Controls.Add(Me.gridCustomer, 1, 2)
        Me.tblBase.Controls.Add(Me.pnlHeader, 0, 0)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 6
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.Size = New System.Drawing.Size(1134, 722)
        Me.tblBase.TabIndex = 0
        '
        'tblFooter
        '
        Me.tblFooter.ColumnCount = 6
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblFooter.Controls.Add(Me.btnClose, 5, 0)
        Me.tblFooter.Controls.Add(Me.btnFixed, 3, 0)
        Me.tblFooter.Controls.Add(Me.btnNew, 1, 0)
        Me.tblFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblFooter.Location = New System.Drawing.Point(8, 684)
        Me.tblFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tblFooter.Name = "tblFooter"
        Me.tblFooter.RowCount = 1
        Me.tblFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblFooter.Size = New System.Drawing.Size(1118, 30)
        Me.tblFooter.TabIndex = 2
        '
        'btnNew
        '
        Me.btnNew.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnNew.Location = New System.Drawing.Point(832, 0)
        Me.btnNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(90, 30)
        Me.btnNew.TabIndex = 0
        Me.btnNew.Text = "新規顧客(F10)"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'pnlHeader
        '
        Me.pnlHeader.BackgroundImage = My.Resources.Resources.mst_search_duplicate
        Me.tblBase.SetColumnSpan(Me.pnlHeader, 3)
        Me.pnlHeader.Controls.Add(Me.Label10)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(1134, 55)
        Me.pnlHeader.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(9, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(147, 24)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "もしかして・・・"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHeader.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblHeader.Location = New System.Drawing.Point(9, 35)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(472, 15)
        Me.lblHeader.TabIndex = 1
        Me.lblHeader.Text = "登録済みの顧客と重複している可能性があります。確認してください。"
        '
        'customer_id
        '
        Me.customer_id.DataPropertyName = "id"
        Me.customer_id.HeaderText = "顧客ID"
        Me.customer_id.Name = "customer_id"
        Me.customer_id.ReadOnly = True
        Me.customer_id.Visible = False
        '
        'account_id
        '
        Me.account_id.DataPropertyName = "account_id"
        Me.account_id.HeaderText = "請求先ID"
        Me.account_id.Name = "account_id"
        Me.account_id.ReadOnly = True
        Me.account_id.Visible = False
        '
        'customer_code
        '
        Me.customer_code.DataPropertyName = "kokyaku_code"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.customer_code.DefaultCellStyle = DataGridViewCellStyle3
        Me.customer_code.FillWeight = 38.0!
        Me.customer_code.HeaderText = "顧客コード"
        Me.customer_code.Name = "customer_code"
        Me.customer_code.ReadOnly = True
        '
        'kaisha_code
        '
        Me.kaisha_code.DataPropertyName = "kaisha_code"
        Me.kaisha_code.FillWeight = 30.0!
        Me.kaisha_code.HeaderText = "グループ"
        Me.kaisha_code.Name = "kaisha_code"
        Me.kaisha_code.ReadOnly = True
        '
        'customer_name
        '
        Me.customer_name.DataPropertyName = "kokyaku_mei"
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.customer_name.DefaultCellStyle = DataGridViewCellStyle4
        Me.customer_name.FillWeight = 60.0!
        Me.customer_name.HeaderText = "顧客名"
        Me.customer_name.Name = "customer_name"
        Me.customer_name.ReadOnly = True
        '
        'customer_kana
        '
        Me.customer_kana.DataPropertyName = "kokyaku_mei_kana"
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.customer_kana.DefaultCellStyle = DataGridViewCellStyle5
        Me.customer_kana.FillWeight = 55.0!
        Me.customer_kana.HeaderText = "顧客名カナ"
        Me.customer_kana.Name = "customer_kana"
        Me.customer_kana.ReadOnly = True
        Me.customer_kana.Visible = False
        '
        'yuubin_bangou
        '
        Me.yuubin_bangou.DataPropertyName = "yuubin_bangou"
        Me.yuubin_bangou.FillWeight = 32.0!
        Me.yuubin_bangou.HeaderText = "郵便番号"
        Me.yuubin_bangou.Name = "yuubin_bangou"
        Me.yuubin_bangou.ReadOnly = True
        '
        'Juusho1
        '
        Me.Juusho1.DataPropertyName = "Juusho1"
        Me.Juusho1.FillWeight = 35.0!
        Me.Juusho1.HeaderText = "都道府県"
        Me.Juusho1.Name = "Juusho1"
        Me.Juusho1.ReadOnly = True
        '
        'customer_address
        '
        Me.customer_address.DataPropertyName = "juusho"
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.customer_address.DefaultCellStyle = DataGridViewCellStyle6
        Me.customer_address.HeaderText = "住所"
        Me.customer_address.Name = "customer_address"
        Me.customer_address.ReadOnly = True
        '
        'shiten_mei
        '
        Me.shiten_mei.DataPropertyName = "shiten_mei"
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.shiten_mei.DefaultCellStyle = DataGridViewCellStyle7
        Me.shiten_mei.FillWeight = 40.0!
        Me.shiten_mei.HeaderText = "支店名"
        Me.shiten_mei.Name = "shiten_mei"
        Me.shiten_mei.ReadOnly = True
        '
        'busho_mei
        '
        Me.busho_mei.DataPropertyName = "busho_mei"
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.busho_mei.DefaultCellStyle = DataGridViewCellStyle8
        Me.busho_mei.FillWeight = 40.0!
        Me.busho_mei.HeaderText = "部署名"
        Me.busho_mei.Name = "busho_mei"
        Me.busho_mei.ReadOnly = True
        '
        'tantousha_mei
        '
        Me.tantousha_mei.DataPropertyName = "tantousha_mei"
        Me.tantousha_mei.FillWeight = 35.0!
        Me.tantousha_mei.HeaderText = "担当者名"
        Me.tantousha_mei.Name = "tantousha_mei"
        Me.tantousha_mei.ReadOnly = True
        '
        'customer_telephone
        '
        Me.customer_telephone.DataPropertyName = "tel"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.customer_telephone.DefaultCellStyle = DataGridViewCellStyle9
        Me.customer_telephone.FillWeight = 40.0!
        Me.customer_telephone.HeaderText = "電話番号"
        Me.customer_telephone.Name = "customer_telephone"
        Me.customer_telephone.ReadOnly = True
        '
        'pay_type
        '
        Me.pay_type.DataPropertyName = "pay_type"
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.pay_type.DefaultCellStyle = DataGridViewCellStyle10
        Me.pay_type.FillWeight = 40.0!
        Me.pay_type.HeaderText = "支払方法"
        Me.pay_type.Name = "pay_type"
        Me.pay_type.ReadOnly = True
        '
        'account_mei
        '
        Me.account_mei.DataPropertyName = "account_mei"
        Me.account_mei.FillWeight = 40.0!
        Me.account_mei.HeaderText = "請求先名"
        Me.account_mei.Name = "account_mei"
        Me.account_mei.ReadOnly = True
        '
        'account_person
        '
        Me.account_person.DataPropertyName = "account_person"
        Me.account_person.FillWeight = 40.0!
        Me.account_person.HeaderText = "請求先担当"
        Me.account_person.Name = "account_person"
        Me.account_person.ReadOnly = True
        '
        'CustomerDuplicateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1134, 722)
        Me.Controls.Add(Me.tblBase)
        Me.Name = "CustomerDuplicateForm"
        Me.Text = "重複顧客検索"
        CType(Me.gridCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblBase.ResumeLayout(False)
        Me.tblFooter.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents gridCustomer As System.Windows.Forms.DataGridView
    Private WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents btnFixed As System.Windows.Forms.Button
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tblFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnNew As System.Windows.Forms.Button
    Private WithEvents pnlHeader As System.Windows.Forms.Panel
    Private WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents customer_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents customer_code As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kaisha_code As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents customer_name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents customer_kana As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents yuubin_bangou As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Juusho1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents customer_address As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents shiten_mei As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents busho_mei As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tantousha_mei As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents customer_telephone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pay_type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_mei As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_person As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
