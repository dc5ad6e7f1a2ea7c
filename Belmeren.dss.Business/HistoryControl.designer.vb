<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class HistoryControl
    Inherits System.Windows.Forms.UserControl

    'UserControl1 はコンポーネント デザイナをサポートするために 
    'Dispose をオーバーライドします
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                If grdHistory.DataSource IsNot Nothing Then
                    Dim source = DirectCast(grdHistory.DataSource, BindingSource)
                    source.Clear()
                    source.Dispose()
                    grdHistory.DataSource = Nothing
                End If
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
        Me.components = New System.ComponentModel.Container
        Dim DateYearDisplayField1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMonthDisplayField1 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateDayDisplayField1 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel
        Me.btnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnEnter = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnClient = New Belmeren.Tools.Controls2.ExRadioButton
        Me.btnReceipt = New Belmeren.Tools.Controls2.ExRadioButton
        Me.btnDeliver = New Belmeren.Tools.Controls2.ExRadioButton
        Me.btnStopAt = New Belmeren.Tools.Controls2.ExRadioButton
        Me.btnEnterDeliver = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.dateBegin = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.tlpLeft = New System.Windows.Forms.TableLayoutPanel
        Me.grdHistory = New Belmeren.Tools.Controls2.ExDataGridView
        Me.denpyou_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.AcceptDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.client_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.client = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.client_address = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.client_person = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.client_tel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.receipt_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ReceiptName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ReceiptAddress = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.receipt_person = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.receipt_tel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.deliver_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DeliverName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DeliverAddress = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.deliver_person = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.deliver_tel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.account_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.account = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.account_address = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.account_person = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.account_tel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pattern_id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.HistoryType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄件数 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.unit = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.base_price = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.stopat_price = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tollway_price = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.stopat_list = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先1住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先1担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先2住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先2担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先3住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先3担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先4住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先4担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先5住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先5担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先7住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先7担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先8住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先8担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先9住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先9担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先10住所 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.立寄先10担当者名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.伝票備考 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.btnReserch = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Dim Label1 As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Me.tblBase.SuspendLayout()
        Me.tlpHeader.SuspendLayout()
        CType(Me.dateBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpLeft.SuspendLayout()
        CType(Me.grdHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Label1.Location = New System.Drawing.Point(730, 0)
        Label1.Margin = New System.Windows.Forms.Padding(0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(60, 30)
        Label1.TabIndex = 6
        Label1.Text = "履歴検索"
        Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label2.Location = New System.Drawing.Point(1, 1)
        Label2.Margin = New System.Windows.Forms.Padding(1)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(22, 340)
        Label2.TabIndex = 0
        Label2.Text = "履歴情報"
        Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 5
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.Controls.Add(Me.tlpHeader, 3, 1)
        Me.tblBase.Controls.Add(Me.tlpLeft, 0, 1)
        Me.tblBase.Controls.Add(Me.grdHistory, 3, 3)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 5
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.Size = New System.Drawing.Size(1226, 350)
        Me.tblBase.TabIndex = 0
        '
        'tlpHeader
        '
        Me.tlpHeader.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tlpHeader.ColumnCount = 18
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpHeader.Controls.Add(Me.btnClose, 8, 0)
        Me.tlpHeader.Controls.Add(Me.btnEnter, 6, 0)
        Me.tlpHeader.Controls.Add(Me.btnClient, 11, 0)
        Me.tlpHeader.Controls.Add(Me.btnReceipt, 13, 0)
        Me.tlpHeader.Controls.Add(Me.btnDeliver, 15, 0)
        Me.tlpHeader.Controls.Add(Me.btnStopAt, 17, 0)
        Me.tlpHeader.Controls.Add(Label1, 10, 0)
        Me.tlpHeader.Controls.Add(Me.btnEnterDeliver, 4, 0)
        Me.tlpHeader.Controls.Add(Me.dateBegin, 1, 0)
        Me.tlpHeader.Controls.Add(Me.Label3, 0, 0)
        Me.tlpHeader.Controls.Add(Me.btnReserch, 2, 0)
        Me.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpHeader.Location = New System.Drawing.Point(48, 4)
        Me.tlpHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 1
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(1174, 30)
        Me.tlpHeader.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.MistyRose
        Me.btnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.btnClose.Location = New System.Drawing.Point(562, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 30)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "履歴を閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnEnter
        '
        Me.btnEnter.BackColor = System.Drawing.Color.LightCyan
        Me.btnEnter.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEnter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEnter.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnter.ForeColor = System.Drawing.Color.Navy
        Me.btnEnter.Location = New System.Drawing.Point(468, 0)
        Me.btnEnter.Margin = New System.Windows.Forms.Padding(0)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(90, 30)
        Me.btnEnter.TabIndex = 4
        Me.btnEnter.Text = "すべてコピー"
        Me.btnEnter.UseVisualStyleBackColor = False
        '
        'btnClient
        '
        Me.btnClient.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnClient.BackColor = System.Drawing.Color.AliceBlue
        Me.btnClient.Checked = True
        Me.btnClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClient.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClient.ForeColor = System.Drawing.SystemColors.Highlight
        Me.btnClient.Location = New System.Drawing.Point(790, 0)
        Me.btnClient.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClient.Name = "btnClient"
        Me.btnClient.Size = New System.Drawing.Size(93, 30)
        Me.btnClient.TabIndex = 7
        Me.btnClient.TabStop = True
        Me.btnClient.Text = "依頼主"
        Me.btnClient.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClient.UseVisualStyleBackColor = False
        '
        'btnReceipt
        '
        Me.btnReceipt.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnReceipt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReceipt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReceipt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReceipt.Location = New System.Drawing.Point(887, 0)
        Me.btnReceipt.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReceipt.Name = "btnReceipt"
        Me.btnReceipt.Size = New System.Drawing.Size(93, 30)
        Me.btnReceipt.TabIndex = 8
        Me.btnReceipt.Text = "荷受先"
        Me.btnReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnReceipt.UseVisualStyleBackColor = False
        '
        'btnDeliver
        '
        Me.btnDeliver.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnDeliver.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDeliver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDeliver.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDeliver.Location = New System.Drawing.Point(984, 0)
        Me.btnDeliver.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDeliver.Name = "btnDeliver"
        Me.btnDeliver.Size = New System.Drawing.Size(93, 30)
        Me.btnDeliver.TabIndex = 9
        Me.btnDeliver.Text = "荷届先"
        Me.btnDeliver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDeliver.UseVisualStyleBackColor = False
        '
        'btnStopAt
        '
        Me.btnStopAt.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnStopAt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStopAt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnStopAt.Location = New System.Drawing.Point(1081, 0)
        Me.btnStopAt.Margin = New System.Windows.Forms.Padding(0)
        Me.btnStopAt.Name = "btnStopAt"
        Me.btnStopAt.Size = New System.Drawing.Size(93, 30)
        Me.btnStopAt.TabIndex = 10
        Me.btnStopAt.Text = "立寄先"
        Me.btnStopAt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnStopAt.UseVisualStyleBackColor = False
        '
        'btnEnterDeliver
        '
        Me.btnEnterDeliver.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnEnterDeliver.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEnterDeliver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEnterDeliver.Location = New System.Drawing.Point(364, 0)
        Me.btnEnterDeliver.Margin = New System.Windows.Forms.Padding(0)
        Me.btnEnterDeliver.Name = "btnEnterDeliver"
        Me.btnEnterDeliver.Size = New System.Drawing.Size(100, 30)
        Me.btnEnterDeliver.TabIndex = 3
        Me.btnEnterDeliver.Text = "荷届先のみコピー"
        Me.btnEnterDeliver.UseVisualStyleBackColor = True
        '
        'dateBegin
        '
        Me.dateBegin.AlternateText.DisplayNull.Text = " "
        Me.dateBegin.AlternateText.Null.Text = " "
        DateYearDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = "/"
        DateMonthDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = "/"
        DateDayDisplayField1.ShowLeadingZero = True
        Me.dateBegin.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2, DateDayDisplayField1})
        Me.dateBegin.DisplayFormat = "yyyy/MM/dd"
        Me.dateBegin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dateBegin.FieldName = Nothing
        Me.dateBegin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Others
        Me.dateBegin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dateBegin.Location = New System.Drawing.Point(104, 4)
        Me.dateBegin.Margin = New System.Windows.Forms.Padding(4, 4, 64, 4)
        Me.dateBegin.Name = "dateBegin"
        Me.dateBegin.Padding = New System.Windows.Forms.Padding(4)
        GcShortcut1.SetShortcuts(Me.dateBegin, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.dateBegin, Me.dateBegin, Me.dateBegin}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.dateBegin.Size = New System.Drawing.Size(92, 22)
        Me.dateBegin.TabIndex = 1
        Me.dateBegin.Value = New Date(2012, 12, 17, 13, 37, 39, 0)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 30)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "履歴検索開始日"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpLeft
        '
        Me.tlpLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.tlpLeft.ColumnCount = 2
        Me.tblBase.SetColumnSpan(Me.tlpLeft, 2)
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpLeft.Controls.Add(Label2, 0, 0)
        Me.tlpLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLeft.Location = New System.Drawing.Point(0, 4)
        Me.tlpLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpLeft.Name = "tlpLeft"
        Me.tlpLeft.RowCount = 1
        Me.tblBase.SetRowSpan(Me.tlpLeft, 3)
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.Size = New System.Drawing.Size(44, 342)
        Me.tlpLeft.TabIndex = 0
        '
        'grdHistory
        '
        Me.grdHistory.AllowUserToAddRows = False
        Me.grdHistory.AllowUserToDeleteRows = False
        Me.grdHistory.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.grdHistory.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.grdHistory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdHistory.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.denpyou_id, Me.AcceptDate, Me.client_id, Me.client, Me.client_address, Me.client_person, Me.client_tel, Me.receipt_id, Me.ReceiptName, Me.ReceiptAddress, Me.receipt_person, Me.receipt_tel, Me.deliver_id, Me.DeliverName, Me.DeliverAddress, Me.deliver_person, Me.deliver_tel, Me.account_id, Me.account, Me.account_address, Me.account_person, Me.account_tel, Me.pattern_id, Me.HistoryType, Me.立寄件数, Me.unit, Me.base_price, Me.stopat_price, Me.tollway_price, Me.stopat_list, Me.立寄先1住所, Me.立寄先1担当者名, Me.立寄先2住所, Me.立寄先2担当者名, Me.立寄先3住所, Me.立寄先3担当者名, Me.立寄先4住所, Me.立寄先4担当者名, Me.立寄先5住所, Me.立寄先5担当者名, Me.立寄先7住所, Me.立寄先7担当者名, Me.立寄先8住所, Me.立寄先8担当者名, Me.立寄先9住所, Me.立寄先9担当者名, Me.立寄先10住所, Me.立寄先10担当者名, Me.伝票備考})
        Me.grdHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdHistory.EnableHeadersVisualStyles = False
        Me.grdHistory.Location = New System.Drawing.Point(48, 38)
        Me.grdHistory.Margin = New System.Windows.Forms.Padding(0)
        Me.grdHistory.MultiSelect = False
        Me.grdHistory.Name = "grdHistory"
        Me.grdHistory.ReadOnly = True
        Me.grdHistory.RowHeadersVisible = False
        Me.grdHistory.RowTemplate.Height = 21
        Me.grdHistory.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdHistory.Size = New System.Drawing.Size(1174, 308)
        Me.grdHistory.TabIndex = 2
        '
        'denpyou_id
        '
        Me.denpyou_id.DataPropertyName = "伝票ID"
        Me.denpyou_id.HeaderText = "伝票ID"
        Me.denpyou_id.Name = "denpyou_id"
        Me.denpyou_id.ReadOnly = True
        Me.denpyou_id.Visible = False
        '
        'AcceptDate
        '
        Me.AcceptDate.DataPropertyName = "登録日時"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Format = "yyyy/MM/dd"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.AcceptDate.DefaultCellStyle = DataGridViewCellStyle5
        Me.AcceptDate.FillWeight = 55.0!
        Me.AcceptDate.HeaderText = "受付日"
        Me.AcceptDate.Name = "AcceptDate"
        Me.AcceptDate.ReadOnly = True
        '
        'client_id
        '
        Me.client_id.DataPropertyName = "依頼主ID"
        Me.client_id.HeaderText = "依頼主ID"
        Me.client_id.Name = "client_id"
        Me.client_id.ReadOnly = True
        Me.client_id.Visible = False
        '
        'client
        '
        Me.client.DataPropertyName = "依頼主名"
        Me.client.HeaderText = "依頼主会社名"
        Me.client.Name = "client"
        Me.client.ReadOnly = True
        Me.client.Visible = False
        '
        'client_address
        '
        Me.client_address.DataPropertyName = "依頼主住所"
        Me.client_address.HeaderText = "依頼主住所"
        Me.client_address.Name = "client_address"
        Me.client_address.ReadOnly = True
        Me.client_address.Visible = False
        '
        'client_person
        '
        Me.client_person.DataPropertyName = "依頼主担当者名"
        Me.client_person.HeaderText = "依頼主担当"
        Me.client_person.Name = "client_person"
        Me.client_person.ReadOnly = True
        Me.client_person.Visible = False
        '
        'client_tel
        '
        Me.client_tel.DataPropertyName = "依頼主電話番号"
        Me.client_tel.HeaderText = "依頼主TEL"
        Me.client_tel.Name = "client_tel"
        Me.client_tel.ReadOnly = True
        Me.client_tel.Visible = False
        '
        'receipt_id
        '
        Me.receipt_id.DataPropertyName = "荷受先ID"
        Me.receipt_id.HeaderText = "荷受先ID"
        Me.receipt_id.Name = "receipt_id"
        Me.receipt_id.ReadOnly = True
        Me.receipt_id.Visible = False
        '
        'ReceiptName
        '
        Me.ReceiptName.DataPropertyName = "荷受先名"
        Me.ReceiptName.FillWeight = 90.0!
        Me.ReceiptName.HeaderText = "荷受先会社名"
        Me.ReceiptName.Name = "ReceiptName"
        Me.ReceiptName.ReadOnly = True
        '
        'ReceiptAddress
        '
        Me.ReceiptAddress.DataPropertyName = "荷受先住所"
        Me.ReceiptAddress.FillWeight = 140.0!
        Me.ReceiptAddress.HeaderText = "荷受先住所"
        Me.ReceiptAddress.Name = "ReceiptAddress"
        Me.ReceiptAddress.ReadOnly = True
        '
        'receipt_person
        '
        Me.receipt_person.DataPropertyName = "荷受先担当者名"
        Me.receipt_person.FillWeight = 58.0!
        Me.receipt_person.HeaderText = "荷受先担当"
        Me.receipt_person.Name = "receipt_person"
        Me.receipt_person.ReadOnly = True
        '
        'receipt_tel
        '
        Me.receipt_tel.DataPropertyName = "荷受先電話番号"
        Me.receipt_tel.HeaderText = "荷受先TEL"
        Me.receipt_tel.Name = "receipt_tel"
        Me.receipt_tel.ReadOnly = True
        Me.receipt_tel.Visible = False
        '
        'deliver_id
        '
        Me.deliver_id.DataPropertyName = "荷届先ID"
        Me.deliver_id.HeaderText = "荷届先ID"
        Me.deliver_id.Name = "deliver_id"
        Me.deliver_id.ReadOnly = True
        Me.deliver_id.Visible = False
        '
        'DeliverName
        '
        Me.DeliverName.DataPropertyName = "荷届先名"
        Me.DeliverName.FillWeight = 90.0!
        Me.DeliverName.HeaderText = "荷届先会社名"
        Me.DeliverName.Name = "DeliverName"
        Me.DeliverName.ReadOnly = True
        '
        'DeliverAddress
        '
        Me.DeliverAddress.DataPropertyName = "荷届先住所"
        Me.DeliverAddress.FillWeight = 140.0!
        Me.DeliverAddress.HeaderText = "荷届先住所"
        Me.DeliverAddress.Name = "DeliverAddress"
        Me.DeliverAddress.ReadOnly = True
        '
        'deliver_person
        '
        Me.deliver_person.DataPropertyName = "荷届先担当者名"
        Me.deliver_person.FillWeight = 58.0!
        Me.deliver_person.HeaderText = "荷届先担当"
        Me.deliver_person.Name = "deliver_person"
        Me.deliver_person.ReadOnly = True
        '
        'deliver_tel
        '
        Me.deliver_tel.DataPropertyName = "荷届先電話番号"
        Me.deliver_tel.HeaderText = "荷届先TEL"
        Me.deliver_tel.Name = "deliver_tel"
        Me.deliver_tel.ReadOnly = True
        Me.deliver_tel.Visible = False
        '
        'account_id
        '
        Me.account_id.DataPropertyName = "請求先ID"
        Me.account_id.HeaderText = "請求先ID"
        Me.account_id.Name = "account_id"
        Me.account_id.ReadOnly = True
        Me.account_id.Visible = False
        '
        'account
        '
        Me.account.DataPropertyName = "請求先名"
        Me.account.HeaderText = "請求先会社名"
        Me.account.Name = "account"
        Me.account.ReadOnly = True
        Me.account.Visible = False
        '
        'account_address
        '
        Me.account_address.DataPropertyName = "請求先住所"
        Me.account_address.HeaderText = "請求先住所"
        Me.account_address.Name = "account_address"
        Me.account_address.ReadOnly = True
        Me.account_address.Visible = False
        '
        'account_person
        '
        Me.account_person.DataPropertyName = "請求先担当者名"
        Me.account_person.HeaderText = "請求先担当"
        Me.account_person.Name = "account_person"
        Me.account_person.ReadOnly = True
        Me.account_person.Visible = False
        '
        'account_tel
        '
        Me.account_tel.DataPropertyName = "請求先電話番号"
        Me.account_tel.HeaderText = "請求先TEL"
        Me.account_tel.Name = "account_tel"
        Me.account_tel.ReadOnly = True
        Me.account_tel.Visible = False
        '
        'pattern_id
        '
        Me.pattern_id.DataPropertyName = "配送種別ID"
        Me.pattern_id.HeaderText = "種別ID"
        Me.pattern_id.Name = "pattern_id"
        Me.pattern_id.ReadOnly = True
        Me.pattern_id.Visible = False
        '
        'HistoryType
        '
        Me.HistoryType.DataPropertyName = "配送種別"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.HistoryType.DefaultCellStyle = DataGridViewCellStyle6
        Me.HistoryType.FillWeight = 40.0!
        Me.HistoryType.HeaderText = "種別"
        Me.HistoryType.Name = "HistoryType"
        Me.HistoryType.ReadOnly = True
        '
        '立寄件数
        '
        Me.立寄件数.DataPropertyName = "立寄件数"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.立寄件数.DefaultCellStyle = DataGridViewCellStyle7
        Me.立寄件数.FillWeight = 30.0!
        Me.立寄件数.HeaderText = "立寄"
        Me.立寄件数.Name = "立寄件数"
        Me.立寄件数.ReadOnly = True
        '
        'unit
        '
        Me.unit.DataPropertyName = "距離"
        Me.unit.FillWeight = 70.0!
        Me.unit.HeaderText = "単位"
        Me.unit.Name = "unit"
        Me.unit.ReadOnly = True
        Me.unit.Visible = False
        '
        'base_price
        '
        Me.base_price.DataPropertyName = "基本料金"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "C"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.base_price.DefaultCellStyle = DataGridViewCellStyle8
        Me.base_price.FillWeight = 55.0!
        Me.base_price.HeaderText = "基本料金"
        Me.base_price.Name = "base_price"
        Me.base_price.ReadOnly = True
        '
        'stopat_price
        '
        Me.stopat_price.DataPropertyName = "立寄料金"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "C"
        Me.stopat_price.DefaultCellStyle = DataGridViewCellStyle1
        Me.stopat_price.FillWeight = 55.0!
        Me.stopat_price.HeaderText = "立寄料金"
        Me.stopat_price.Name = "stopat_price"
        Me.stopat_price.ReadOnly = True
        '
        'tollway_price
        '
        Me.tollway_price.DataPropertyName = "高速料金_立替"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "C"
        Me.tollway_price.DefaultCellStyle = DataGridViewCellStyle2
        Me.tollway_price.FillWeight = 55.0!
        Me.tollway_price.HeaderText = "高速料金"
        Me.tollway_price.Name = "tollway_price"
        Me.tollway_price.ReadOnly = True
        '
        'stopat_list
        '
        Me.stopat_list.DataPropertyName = "stopat_list"
        Me.stopat_list.HeaderText = "立寄先リスト"
        Me.stopat_list.Name = "stopat_list"
        Me.stopat_list.ReadOnly = True
        Me.stopat_list.Visible = False
        '
        '立寄先1住所
        '
        Me.立寄先1住所.DataPropertyName = "立寄先01住所"
        Me.立寄先1住所.HeaderText = "立寄先1住所"
        Me.立寄先1住所.Name = "立寄先1住所"
        Me.立寄先1住所.ReadOnly = True
        Me.立寄先1住所.Visible = False
        '
        '立寄先1担当者名
        '
        Me.立寄先1担当者名.DataPropertyName = "立寄先01担当者名"
        Me.立寄先1担当者名.HeaderText = "立寄先1担当者名"
        Me.立寄先1担当者名.Name = "立寄先1担当者名"
        Me.立寄先1担当者名.ReadOnly = True
        Me.立寄先1担当者名.Visible = False
        '
        '立寄先2住所
        '
        Me.立寄先2住所.DataPropertyName = "立寄先02住所"
        Me.立寄先2住所.HeaderText = "立寄先2住所"
        Me.立寄先2住所.Name = "立寄先2住所"
        Me.立寄先2住所.ReadOnly = True
        Me.立寄先2住所.Visible = False
        '
        '立寄先2担当者名
        '
        Me.立寄先2担当者名.DataPropertyName = "立寄先02担当者名"
        Me.立寄先2担当者名.HeaderText = "立寄先2担当者名"
        Me.立寄先2担当者名.Name = "立寄先2担当者名"
        Me.立寄先2担当者名.ReadOnly = True
        Me.立寄先2担当者名.Visible = False
        '
        '立寄先3住所
        '
        Me.立寄先3住所.DataPropertyName = "立寄先03住所"
        Me.立寄先3住所.HeaderText = "立寄先3住所"
        Me.立寄先3住所.Name = "立寄先3住所"
        Me.立寄先3住所.ReadOnly = True
        Me.立寄先3住所.Visible = False
        '
        '立寄先3担当者名
        '
        Me.立寄先3担当者名.DataPropertyName = "立寄先03担当者名"
        Me.立寄先3担当者名.HeaderText = "立寄先3担当者名"
        Me.立寄先3担当者名.Name = "立寄先3担当者名"
        Me.立寄先3担当者名.ReadOnly = True
        Me.立寄先3担当者名.Visible = False
        '
        '立寄先4住所
        '
        Me.立寄先4住所.DataPropertyName = "立寄先04住所"
        Me.立寄先4住所.HeaderText = "立寄先4住所"
        Me.立寄先4住所.Name = "立寄先4住所"
        Me.立寄先4住所.ReadOnly = True
        Me.立寄先4住所.Visible = False
        '
        '立寄先4担当者名
        '
        Me.立寄先4担当者名.DataPropertyName = "立寄先04担当者名"
        Me.立寄先4担当者名.HeaderText = "立寄先4担当者名"
        Me.立寄先4担当者名.Name = "立寄先4担当者名"
        Me.立寄先4担当者名.ReadOnly = True
        Me.立寄先4担当者名.Visible = False
        '
        '立寄先5住所
        '
        Me.立寄先5住所.DataPropertyName = "立寄先05住所"
        Me.立寄先5住所.HeaderText = "立寄先5住所"
        Me.立寄先5住所.Name = "立寄先5住所"
        Me.立寄先5住所.ReadOnly = True
        Me.立寄先5住所.Visible = False
        '
        '立寄先5担当者名
        '
        Me.立寄先5担当者名.DataPropertyName = "立寄先05担当者名"
        Me.立寄先5担当者名.HeaderText = "立寄先5担当者名"
        Me.立寄先5担当者名.Name = "立寄先5担当者名"
        Me.立寄先5担当者名.ReadOnly = True
        Me.立寄先5担当者名.Visible = False
        '
        '立寄先7住所
        '
        Me.立寄先7住所.DataPropertyName = "立寄先07住所"
        Me.立寄先7住所.HeaderText = "立寄先7住所"
        Me.立寄先7住所.Name = "立寄先7住所"
        Me.立寄先7住所.ReadOnly = True
        Me.立寄先7住所.Visible = False
        '
        '立寄先7担当者名
        '
        Me.立寄先7担当者名.DataPropertyName = "立寄先07担当者名"
        Me.立寄先7担当者名.HeaderText = "立寄先7担当者名"
        Me.立寄先7担当者名.Name = "立寄先7担当者名"
        Me.立寄先7担当者名.ReadOnly = True
        Me.立寄先7担当者名.Visible = False
        '
        '立寄先8住所
        '
        Me.立寄先8住所.DataPropertyName = "立寄先08住所"
        Me.立寄先8住所.HeaderText = "立寄先8住所"
        Me.立寄先8住所.Name = "立寄先8住所"
        Me.立寄先8住所.ReadOnly = True
        Me.立寄先8住所.Visible = False
        '
        '立寄先8担当者名
        '
        Me.立寄先8担当者名.DataPropertyName = "立寄先08担当者名"
        Me.立寄先8担当者名.HeaderText = "立寄先8担当者名"
        Me.立寄先8担当者名.Name = "立寄先8担当者名"
        Me.立寄先8担当者名.ReadOnly = True
        Me.立寄先8担当者名.Visible = False
        '
        '立寄先9住所
        '
        Me.立寄先9住所.DataPropertyName = "立寄先09住所"
        Me.立寄先9住所.HeaderText = "立寄先9住所"
        Me.立寄先9住所.Name = "立寄先9住所"
        Me.立寄先9住所.ReadOnly = True
        Me.立寄先9住所.Visible = False
        '
        '立寄先9担当者名
        '
        Me.立寄先9担当者名.DataPropertyName = "立寄先09担当者名"
        Me.立寄先9担当者名.HeaderText = "立寄先9担当者名"
        Me.立寄先9担当者名.Name = "立寄先9担当者名"
        Me.立寄先9担当者名.ReadOnly = True
        Me.立寄先9担当者名.Visible = False
        '
        '立寄先10住所
        '
        Me.立寄先10住所.DataPropertyName = "立寄先10住所"
        Me.立寄先10住所.HeaderText = "立寄先10住所"
        Me.立寄先10住所.Name = "立寄先10住所"
        Me.立寄先10住所.ReadOnly = True
        Me.立寄先10住所.Visible = False
        '
        '立寄先10担当者名
        '
        Me.立寄先10担当者名.DataPropertyName = "立寄先10担当者名"
        Me.立寄先10担当者名.HeaderText = "立寄先10担当者名"
        Me.立寄先10担当者名.Name = "立寄先10担当者名"
        Me.立寄先10担当者名.ReadOnly = True
        Me.立寄先10担当者名.Visible = False
        '
        '伝票備考
        '
        Me.伝票備考.DataPropertyName = "伝票備考"
        Me.伝票備考.FillWeight = 90.0!
        Me.伝票備考.HeaderText = "伝票備考"
        Me.伝票備考.Name = "伝票備考"
        Me.伝票備考.ReadOnly = True
        '
        'btnReserch
        '
        Me.btnReserch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReserch.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnReserch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReserch.Location = New System.Drawing.Point(260, 0)
        Me.btnReserch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReserch.Name = "btnReserch"
        Me.btnReserch.Size = New System.Drawing.Size(100, 30)
        Me.btnReserch.TabIndex = 2
        Me.btnReserch.Text = "再検索"
        Me.btnReserch.UseVisualStyleBackColor = True
        '
        'HistoryControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tblBase)
        Me.Name = "HistoryControl"
        Me.Size = New System.Drawing.Size(1226, 350)
        Me.tblBase.ResumeLayout(False)
        Me.tlpHeader.ResumeLayout(False)
        Me.tlpHeader.PerformLayout()
        CType(Me.dateBegin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpLeft.ResumeLayout(False)
        Me.tlpLeft.PerformLayout()
        CType(Me.grdHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tlpHeader As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnClient As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents btnReceipt As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents btnDeliver As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents btnStopAt As Belmeren.Tools.Controls2.ExRadioButton
    Private WithEvents btnEnter As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnClose As Belmeren.Tools.Controls2.ExButton
    Private WithEvents tlpLeft As System.Windows.Forms.TableLayoutPanel
    Private WithEvents grdHistory As Belmeren.Tools.Controls2.ExDataGridView
    Private WithEvents btnEnterDeliver As Belmeren.Tools.Controls2.ExButton
    Friend WithEvents dateBegin As Belmeren.Tools.Controls2.ExGcDate
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents denpyou_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AcceptDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents client_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents client_address As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents client_person As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents client_tel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents receipt_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReceiptName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReceiptAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents receipt_person As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents receipt_tel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents deliver_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeliverName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeliverAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents deliver_person As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents deliver_tel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_address As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_person As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents account_tel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pattern_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HistoryType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄件数 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents unit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents base_price As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents stopat_price As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tollway_price As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents stopat_list As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先1住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先1担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先2住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先2担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先3住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先3担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先4住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先4担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先5住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先5担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先7住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先7担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先8住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先8担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先9住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先9担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先10住所 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 立寄先10担当者名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 伝票備考 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents btnReserch As Belmeren.Tools.Controls2.ExButton

End Class
