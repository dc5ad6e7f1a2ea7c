<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class BillTotalDetailForm
    Inherits BaseBillingForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tableBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPrint = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.grdDetail = New Belmeren.Tools.Controls2.ExDataGridView()
        Me.customer_code = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customer_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.present_charge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tableHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.lblCompanyCode = New System.Windows.Forms.Label()
        Me.lblBalance = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboBiller = New System.Windows.Forms.ComboBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.BillingTotalTemplate1 = New Belmeren.dss.Business.BillTotalTemplate()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tableBase.SuspendLayout()
        Me.tlpFooter.SuspendLayout()
        CType(Me.grdDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tableHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'tableBase
        '
        Me.tableBase.ColumnCount = 3
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Controls.Add(Me.tlpFooter, 1, 7)
        Me.tableBase.Controls.Add(Me.grdDetail, 1, 5)
        Me.tableBase.Controls.Add(Me.tableHeader, 1, 1)
        Me.tableBase.Controls.Add(Me.lblMessage, 1, 3)
        Me.tableBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableBase.Location = New System.Drawing.Point(0, 0)
        Me.tableBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tableBase.Name = "tableBase"
        Me.tableBase.RowCount = 9
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 53.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Size = New System.Drawing.Size(627, 455)
        Me.tableBase.TabIndex = 0
        '
        'tlpFooter
        '
        Me.tlpFooter.ColumnCount = 4
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpFooter.Controls.Add(Me.btnPrint, 1, 0)
        Me.tlpFooter.Controls.Add(Me.cbtnClose, 3, 0)
        Me.tlpFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFooter.Location = New System.Drawing.Point(8, 417)
        Me.tlpFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFooter.Name = "tlpFooter"
        Me.tlpFooter.RowCount = 1
        Me.tlpFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFooter.Size = New System.Drawing.Size(611, 30)
        Me.tlpFooter.TabIndex = 0
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPrint.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPrint.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(417, 0)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(93, 30)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "印刷"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'cbtnClose
        '
        Me.cbtnClose.BackColor = System.Drawing.Color.MistyRose
        Me.cbtnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.cbtnClose.Location = New System.Drawing.Point(518, 0)
        Me.cbtnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtnClose.Name = "cbtnClose"
        Me.cbtnClose.Size = New System.Drawing.Size(93, 30)
        Me.cbtnClose.TabIndex = 1
        Me.cbtnClose.Text = "閉じる(F12)"
        Me.cbtnClose.UseVisualStyleBackColor = False
        '
        'grdDetail
        '
        Me.grdDetail.AllowUserToAddRows = False
        Me.grdDetail.AllowUserToDeleteRows = False
        Me.grdDetail.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.grdDetail.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdDetail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdDetail.BackgroundColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdDetail.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdDetail.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.customer_code, Me.customer_name, Me.present_charge})
        Me.grdDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDetail.EnableHeadersVisualStyles = False
        Me.grdDetail.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdDetail.Location = New System.Drawing.Point(8, 93)
        Me.grdDetail.Margin = New System.Windows.Forms.Padding(0)
        Me.grdDetail.MultiSelect = False
        Me.grdDetail.Name = "grdDetail"
        Me.grdDetail.ReadOnly = True
        Me.grdDetail.RowHeadersVisible = False
        Me.grdDetail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdDetail.RowTemplate.Height = 21
        Me.grdDetail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDetail.Size = New System.Drawing.Size(611, 316)
        Me.grdDetail.TabIndex = 3
        '
        'customer_code
        '
        Me.customer_code.DataPropertyName = "kokyaku_code"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.customer_code.DefaultCellStyle = DataGridViewCellStyle3
        Me.customer_code.FillWeight = 25.0!
        Me.customer_code.HeaderText = "顧客コード"
        Me.customer_code.Name = "customer_code"
        Me.customer_code.ReadOnly = True
        '
        'customer_name
        '
        Me.customer_name.DataPropertyName = "kokyaku_mei"
        Me.customer_name.FillWeight = 120.0!
        Me.customer_name.HeaderText = "顧客名"
        Me.customer_name.Name = "customer_name"
        Me.customer_name.ReadOnly = True
        '
        'present_charge
        '
        Me.present_charge.DataPropertyName = "present_charge"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "C"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.present_charge.DefaultCellStyle = DataGridViewCellStyle4
        Me.present_charge.FillWeight = 25.0!
        Me.present_charge.HeaderText = "請求金額"
        Me.present_charge.Name = "present_charge"
        Me.present_charge.ReadOnly = True
        '
        'tableHeader
        '
        Me.tableHeader.BackgroundImage = My.Resources.Resources.bill_total_search_back_02
        Me.tableHeader.ColumnCount = 7
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tableHeader.Controls.Add(Me.lblCompanyName, 3, 1)
        Me.tableHeader.Controls.Add(Me.lblCompanyCode, 1, 1)
        Me.tableHeader.Controls.Add(Me.lblBalance, 5, 3)
        Me.tableHeader.Controls.Add(Me.Label5, 4, 3)
        Me.tableHeader.Controls.Add(Me.Label3, 1, 3)
        Me.tableHeader.Controls.Add(Me.lblPeriod, 3, 3)
        Me.tableHeader.Controls.Add(Me.Label1, 4, 1)
        Me.tableHeader.Controls.Add(Me.cboBiller, 5, 1)
        Me.tableHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableHeader.Location = New System.Drawing.Point(8, 8)
        Me.tableHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tableHeader.Name = "tableHeader"
        Me.tableHeader.RowCount = 5
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableHeader.Size = New System.Drawing.Size(611, 53)
        Me.tableHeader.TabIndex = 1
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.BackColor = System.Drawing.Color.AliceBlue
        Me.lblCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCompanyName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompanyName.Location = New System.Drawing.Point(129, 4)
        Me.lblCompanyName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Padding = New System.Windows.Forms.Padding(4, 1, 0, 0)
        Me.lblCompanyName.Size = New System.Drawing.Size(212, 20)
        Me.lblCompanyName.TabIndex = 1
        Me.lblCompanyName.Text = "株式会社 サンプル商事"
        Me.lblCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCompanyCode
        '
        Me.lblCompanyCode.AutoSize = True
        Me.lblCompanyCode.BackColor = System.Drawing.Color.AliceBlue
        Me.lblCompanyCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCompanyCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompanyCode.Location = New System.Drawing.Point(40, 4)
        Me.lblCompanyCode.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCompanyCode.Name = "lblCompanyCode"
        Me.lblCompanyCode.Padding = New System.Windows.Forms.Padding(5, 1, 0, 0)
        Me.lblCompanyCode.Size = New System.Drawing.Size(85, 20)
        Me.lblCompanyCode.TabIndex = 0
        Me.lblCompanyCode.Text = "K00001"
        Me.lblCompanyCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.BackColor = System.Drawing.Color.AliceBlue
        Me.lblBalance.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBalance.Location = New System.Drawing.Point(431, 28)
        Me.lblBalance.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Padding = New System.Windows.Forms.Padding(0, 1, 4, 0)
        Me.lblBalance.Size = New System.Drawing.Size(140, 20)
        Me.lblBalance.TabIndex = 7
        Me.lblBalance.Text = "合計金額"
        Me.lblBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(341, 29)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label5.Size = New System.Drawing.Size(90, 18)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "合算金額"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(40, 29)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label3.Size = New System.Drawing.Size(85, 18)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "請求期間"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.AliceBlue
        Me.lblPeriod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPeriod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPeriod.Location = New System.Drawing.Point(129, 28)
        Me.lblPeriod.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Padding = New System.Windows.Forms.Padding(4, 1, 0, 0)
        Me.lblPeriod.Size = New System.Drawing.Size(212, 20)
        Me.lblPeriod.TabIndex = 5
        Me.lblPeriod.Text = "請求期間"
        Me.lblPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(341, 5)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "請求元の選択"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboBiller
        '
        Me.cboBiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboBiller.FormattingEnabled = True
        Me.cboBiller.Location = New System.Drawing.Point(431, 4)
        Me.cboBiller.Margin = New System.Windows.Forms.Padding(0)
        Me.cboBiller.Name = "cboBiller"
        Me.cboBiller.Size = New System.Drawing.Size(140, 20)
        Me.cboBiller.TabIndex = 3
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.ForeColor = System.Drawing.Color.Crimson
        Me.lblMessage.Location = New System.Drawing.Point(11, 67)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(605, 20)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "本画面で印刷を行ってもデータは登録・変更されません。"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BillTotalDetailForm
        '
        Me.ClientSize = New System.Drawing.Size(627, 455)
        Me.Controls.Add(Me.tableBase)
        Me.Name = "BillTotalDetailForm"
        Me.Text = "合算請求書詳細"
        Me.tableBase.ResumeLayout(False)
        Me.tableBase.PerformLayout()
        Me.tlpFooter.ResumeLayout(False)
        CType(Me.grdDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tableHeader.ResumeLayout(False)
        Me.tableHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' 背景パネル
    ''' </summary>
    Private WithEvents tableBase As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' 下部ボタン用パネルテーブル
    ''' </summary>
    Private WithEvents tlpFooter As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    Private WithEvents cbtnClose As Tools.Controls2.ExButton
    ''' <summary>
    ''' 印刷ボタン
    ''' </summary>
    Private WithEvents btnPrint As Tools.Controls2.ExButton

    Private WithEvents BillingTotalTemplate1 As BillTotalTemplate

    Private WithEvents lblCompanyCode As Label
    Private WithEvents lblPeriod As Label
    Private WithEvents Label5 As Label
    Private WithEvents grdDetail As Tools.Controls2.ExDataGridView
    Private WithEvents lblCompanyName As Label
    Private WithEvents lblBalance As Label
    Private WithEvents Label3 As Label
    Private WithEvents tableHeader As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Private WithEvents lblMessage As Label
    Friend WithEvents customer_code As DataGridViewTextBoxColumn
    Friend WithEvents customer_name As DataGridViewTextBoxColumn
    Friend WithEvents present_charge As DataGridViewTextBoxColumn
    Private WithEvents cboBiller As ComboBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
