Partial NotInheritable Class DeliveryForm
    Inherits BaseDeliveryForm

    '''<summary>
    '''デザイナ サポートに必要なメソッドです。
    '''</summary>
    '''<remarks></remarks>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tmrLatest = New System.Windows.Forms.Timer(Me.components)
        Me.tableDriver = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOrderTypeRider = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblRiderGroup = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblLayoutOrderTypeRider = New Belmeren.Tools.Controls2.ExPanel()
        Me.chkRiderCharter = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkRiderSpot = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.pnlLayoutRiderGroup = New Belmeren.Tools.Controls2.ExPanel()
        Me.cboRiderGroup = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.multiRowDriver = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.RiderStateTemplate = New Belmeren.dss.Business.RiderStateTemplate()
        Me.DeliverCharterTemplate = New Belmeren.dss.Business.DeliverCharterTemplate()
        Me.DeliverSpotTemplate = New Belmeren.dss.Business.DeliverSpotTemplate()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbtn03 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn02 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn06 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn07 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn01 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.chkDateAfter = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.tableHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOrderTypeDeliver = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.pnlOrderTypeDeliver = New Belmeren.Tools.Controls2.ExPanel()
        Me.rdoDeliverSpot = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.rdoDeliverCharter = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.lblPattern = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblOrderStatus = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.pnlPattern = New Belmeren.Tools.Controls2.ExPanel()
        Me.cboPattern1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuItemCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemmenuItemUncheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDesignate = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.pnlDaySelect = New Belmeren.Tools.Controls2.ExPanel()
        Me.chkDateYesterday = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkDateToday = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkDateTomorrow = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.pnlSlipState = New System.Windows.Forms.Panel()
        Me.pnlSlipStateSpot = New Belmeren.Tools.Controls2.ExPanel()
        Me.chkSpotFixed = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkSpotReserve = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkSpotFinish = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkSpotNotYet = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkSpotDeliver = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkSpotArrange = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkSpotReceipt = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.pnlSlipStateCharter = New Belmeren.Tools.Controls2.ExPanel()
        Me.chkCharterFinish = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkCharterNotYet = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.chkCharterBusiness = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.cbtn12 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn04 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn05 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn08 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn09 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn10 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtn11 = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.tableFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.tableBase = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.multiRowSpot = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.multiRowCharter = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.itemReqTransport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tableDriver.SuspendLayout()
        Me.lblLayoutOrderTypeRider.SuspendLayout()
        Me.pnlLayoutRiderGroup.SuspendLayout()
        CType(Me.multiRowDriver, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tableHeader.SuspendLayout()
        Me.pnlOrderTypeDeliver.SuspendLayout()
        Me.pnlPattern.SuspendLayout()
        CType(Me.cboPattern1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlDaySelect.SuspendLayout()
        Me.pnlSlipState.SuspendLayout()
        Me.pnlSlipStateSpot.SuspendLayout()
        Me.pnlSlipStateCharter.SuspendLayout()
        Me.tableFooter.SuspendLayout()
        Me.tableBase.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.multiRowSpot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.multiRowCharter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrLatest
        '
        Me.tmrLatest.Interval = 180000
        '
        'tableDriver
        '
        Me.tableDriver.ColumnCount = 2
        Me.tableDriver.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tableDriver.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableDriver.Controls.Add(Me.lblOrderTypeRider, 0, 0)
        Me.tableDriver.Controls.Add(Me.lblRiderGroup, 1, 0)
        Me.tableDriver.Controls.Add(Me.lblLayoutOrderTypeRider, 0, 1)
        Me.tableDriver.Controls.Add(Me.pnlLayoutRiderGroup, 1, 1)
        Me.tableDriver.Controls.Add(Me.multiRowDriver, 0, 2)
        Me.tableDriver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableDriver.Location = New System.Drawing.Point(0, 0)
        Me.tableDriver.Margin = New System.Windows.Forms.Padding(0)
        Me.tableDriver.Name = "tableDriver"
        Me.tableDriver.RowCount = 3
        Me.tableDriver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tableDriver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tableDriver.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableDriver.Size = New System.Drawing.Size(318, 822)
        Me.tableDriver.TabIndex = 26
        '
        'lblOrderTypeRider
        '
        Me.lblOrderTypeRider.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblOrderTypeRider.BorderColor = System.Drawing.Color.White
        Me.lblOrderTypeRider.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.lblOrderTypeRider.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrderTypeRider.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOrderTypeRider.ForeColor = System.Drawing.Color.White
        Me.lblOrderTypeRider.Location = New System.Drawing.Point(0, 0)
        Me.lblOrderTypeRider.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOrderTypeRider.Name = "lblOrderTypeRider"
        Me.lblOrderTypeRider.Size = New System.Drawing.Size(140, 22)
        Me.lblOrderTypeRider.TabIndex = 0
        Me.lblOrderTypeRider.Text = "配送者種別"
        Me.lblOrderTypeRider.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRiderGroup
        '
        Me.lblRiderGroup.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblRiderGroup.BorderColor = System.Drawing.Color.White
        Me.lblRiderGroup.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.lblRiderGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRiderGroup.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRiderGroup.ForeColor = System.Drawing.Color.White
        Me.lblRiderGroup.Location = New System.Drawing.Point(140, 0)
        Me.lblRiderGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRiderGroup.Name = "lblRiderGroup"
        Me.lblRiderGroup.Size = New System.Drawing.Size(178, 22)
        Me.lblRiderGroup.TabIndex = 0
        Me.lblRiderGroup.Text = "グループ"
        Me.lblRiderGroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLayoutOrderTypeRider
        '
        Me.lblLayoutOrderTypeRider.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblLayoutOrderTypeRider.BorderColor = System.Drawing.Color.Blue
        Me.lblLayoutOrderTypeRider.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.lblLayoutOrderTypeRider.Controls.Add(Me.chkRiderCharter)
        Me.lblLayoutOrderTypeRider.Controls.Add(Me.chkRiderSpot)
        Me.lblLayoutOrderTypeRider.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLayoutOrderTypeRider.Location = New System.Drawing.Point(0, 22)
        Me.lblLayoutOrderTypeRider.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLayoutOrderTypeRider.Name = "lblLayoutOrderTypeRider"
        Me.lblLayoutOrderTypeRider.Size = New System.Drawing.Size(140, 44)
        Me.lblLayoutOrderTypeRider.TabIndex = 9
        '
        'chkRiderCharter
        '
        Me.chkRiderCharter.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkRiderCharter.AutoEllipsis = True
        Me.chkRiderCharter.BackColor = System.Drawing.Color.Transparent
        Me.chkRiderCharter.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkRiderCharter.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkRiderCharter.Location = New System.Drawing.Point(71, 8)
        Me.chkRiderCharter.Name = "chkRiderCharter"
        Me.chkRiderCharter.Size = New System.Drawing.Size(64, 26)
        Me.chkRiderCharter.TabIndex = 1
        Me.chkRiderCharter.Text = "常駐便"
        Me.chkRiderCharter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkRiderCharter.UseVisualStyleBackColor = False
        '
        'chkRiderSpot
        '
        Me.chkRiderSpot.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkRiderSpot.AutoEllipsis = True
        Me.chkRiderSpot.BackColor = System.Drawing.Color.Transparent
        Me.chkRiderSpot.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkRiderSpot.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkRiderSpot.Location = New System.Drawing.Point(6, 8)
        Me.chkRiderSpot.Name = "chkRiderSpot"
        Me.chkRiderSpot.Size = New System.Drawing.Size(64, 26)
        Me.chkRiderSpot.TabIndex = 0
        Me.chkRiderSpot.Text = "スポット"
        Me.chkRiderSpot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkRiderSpot.UseVisualStyleBackColor = False
        '
        'pnlLayoutRiderGroup
        '
        Me.pnlLayoutRiderGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlLayoutRiderGroup.BorderColor = System.Drawing.Color.Blue
        Me.pnlLayoutRiderGroup.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.pnlLayoutRiderGroup.Controls.Add(Me.cboRiderGroup)
        Me.pnlLayoutRiderGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLayoutRiderGroup.Location = New System.Drawing.Point(140, 22)
        Me.pnlLayoutRiderGroup.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.pnlLayoutRiderGroup.Name = "pnlLayoutRiderGroup"
        Me.pnlLayoutRiderGroup.Size = New System.Drawing.Size(177, 44)
        Me.pnlLayoutRiderGroup.TabIndex = 11
        '
        'cboRiderGroup
        '
        Me.cboRiderGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRiderGroup.DropDownHeight = 600
        Me.cboRiderGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRiderGroup.DropDownWidth = 220
        Me.cboRiderGroup.FieldName = ""
        Me.cboRiderGroup.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Undefined
        Me.cboRiderGroup.FormattingEnabled = True
        Me.cboRiderGroup.HasBlank = True
        Me.cboRiderGroup.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboRiderGroup.IntegralHeight = False
        Me.cboRiderGroup.ItemID = Nothing
        Me.cboRiderGroup.Location = New System.Drawing.Point(7, 12)
        Me.cboRiderGroup.Margin = New System.Windows.Forms.Padding(2)
        Me.cboRiderGroup.MaxDropDownItems = 20
        Me.cboRiderGroup.Name = "cboRiderGroup"
        Me.cboRiderGroup.Size = New System.Drawing.Size(162, 20)
        Me.cboRiderGroup.TabIndex = 10
        '
        'multiRowDriver
        '
        Me.multiRowDriver.AllowUserToAddRows = False
        Me.multiRowDriver.AllowUserToDeleteRows = False
        Me.multiRowDriver.AllowUserToResize = False
        Me.multiRowDriver.AllowUserToZoom = False
        Me.multiRowDriver.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.multiRowDriver.BackColor = System.Drawing.Color.WhiteSmoke
        Me.multiRowDriver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tableDriver.SetColumnSpan(Me.multiRowDriver, 2)
        Me.multiRowDriver.Location = New System.Drawing.Point(0, 66)
        Me.multiRowDriver.Margin = New System.Windows.Forms.Padding(0)
        Me.multiRowDriver.MultiSelect = False
        Me.multiRowDriver.Name = "multiRowDriver"
        Me.multiRowDriver.ReadOnly = True
        Me.multiRowDriver.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.multiRowDriver.SingleBorderColor = System.Drawing.Color.SlateBlue
        Me.multiRowDriver.Size = New System.Drawing.Size(318, 756)
        Me.multiRowDriver.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.multiRowDriver.TabIndex = 13
        Me.multiRowDriver.Template = Me.RiderStateTemplate
        Me.multiRowDriver.ViewMode = GrapeCity.Win.MultiRow.ViewMode.ListBox
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'cbtn03
        '
        Me.cbtn03.BackColor = System.Drawing.Color.Transparent
        Me.cbtn03.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn03.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn03.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn03.Location = New System.Drawing.Point(192, 0)
        Me.cbtn03.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn03.Name = "cbtn03"
        Me.cbtn03.Size = New System.Drawing.Size(92, 30)
        Me.cbtn03.TabIndex = 16
        Me.cbtn03.Text = "伝票詳細(F3)"
        Me.ToolTip1.SetToolTip(Me.cbtn03, "伝票詳細画面を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "この画面で伝票内容の変更が可能です。")
        Me.cbtn03.UseVisualStyleBackColor = False
        '
        'cbtn02
        '
        Me.cbtn02.BackColor = System.Drawing.Color.Transparent
        Me.cbtn02.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn02.Location = New System.Drawing.Point(96, 0)
        Me.cbtn02.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn02.Name = "cbtn02"
        Me.cbtn02.Size = New System.Drawing.Size(92, 30)
        Me.cbtn02.TabIndex = 15
        Me.cbtn02.Text = "状態変更(F2)"
        Me.ToolTip1.SetToolTip(Me.cbtn02, "状態変更画面を表示しします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "この画面では、配送状態を変更した" & _
        "り、伝票をキャンセルすることが可能です。")
        Me.cbtn02.UseVisualStyleBackColor = False
        '
        'cbtn06
        '
        Me.cbtn06.BackColor = System.Drawing.Color.Transparent
        Me.cbtn06.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn06.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn06.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn06.Location = New System.Drawing.Point(503, 0)
        Me.cbtn06.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn06.Name = "cbtn06"
        Me.cbtn06.Size = New System.Drawing.Size(104, 30)
        Me.cbtn06.TabIndex = 19
        Me.cbtn06.Text = "設定初期化(F6)"
        Me.ToolTip1.SetToolTip(Me.cbtn06, "配車画面の設定を初期化します。")
        Me.cbtn06.UseVisualStyleBackColor = False
        '
        'cbtn07
        '
        Me.cbtn07.BackColor = System.Drawing.Color.Transparent
        Me.cbtn07.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn07.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn07.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn07.Location = New System.Drawing.Point(611, 0)
        Me.cbtn07.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn07.Name = "cbtn07"
        Me.cbtn07.Size = New System.Drawing.Size(100, 30)
        Me.cbtn07.TabIndex = 20
        Me.cbtn07.Text = "フォント設定(F7)"
        Me.ToolTip1.SetToolTip(Me.cbtn07, "グリッドのフォントを設定します。")
        Me.cbtn07.UseVisualStyleBackColor = False
        '
        'cbtn01
        '
        Me.cbtn01.BackColor = System.Drawing.Color.Transparent
        Me.cbtn01.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn01.Location = New System.Drawing.Point(0, 0)
        Me.cbtn01.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn01.Name = "cbtn01"
        Me.cbtn01.Size = New System.Drawing.Size(92, 30)
        Me.cbtn01.TabIndex = 14
        Me.cbtn01.Text = "求貨求車(F1)"
        Me.ToolTip1.SetToolTip(Me.cbtn01, "グリッドの並び替えを初期化します。")
        Me.cbtn01.UseVisualStyleBackColor = False
        '
        'chkDateAfter
        '
        Me.chkDateAfter.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkDateAfter.AutoEllipsis = True
        Me.chkDateAfter.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkDateAfter.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkDateAfter.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkDateAfter.Location = New System.Drawing.Point(157, 10)
        Me.chkDateAfter.Name = "chkDateAfter"
        Me.chkDateAfter.Size = New System.Drawing.Size(42, 26)
        Me.chkDateAfter.TabIndex = 10
        Me.chkDateAfter.Text = "以降"
        Me.chkDateAfter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkDateAfter, "明後日より２ヶ月後までの伝票を表示します。")
        Me.chkDateAfter.UseVisualStyleBackColor = False
        '
        'tableHeader
        '
        Me.tableHeader.ColumnCount = 4
        Me.tableBase.SetColumnSpan(Me.tableHeader, 5)
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 440.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 210.0!))
        Me.tableHeader.Controls.Add(Me.lblOrderTypeDeliver, 0, 0)
        Me.tableHeader.Controls.Add(Me.pnlOrderTypeDeliver, 0, 1)
        Me.tableHeader.Controls.Add(Me.lblPattern, 1, 0)
        Me.tableHeader.Controls.Add(Me.lblOrderStatus, 2, 0)
        Me.tableHeader.Controls.Add(Me.pnlPattern, 1, 1)
        Me.tableHeader.Controls.Add(Me.lblDesignate, 3, 0)
        Me.tableHeader.Controls.Add(Me.pnlDaySelect, 3, 1)
        Me.tableHeader.Controls.Add(Me.pnlSlipState, 2, 1)
        Me.tableHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableHeader.Location = New System.Drawing.Point(0, 0)
        Me.tableHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tableHeader.Name = "tableHeader"
        Me.tableHeader.RowCount = 2
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tableHeader.Size = New System.Drawing.Size(1264, 66)
        Me.tableHeader.TabIndex = 27
        '
        'lblOrderTypeDeliver
        '
        Me.lblOrderTypeDeliver.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.lblOrderTypeDeliver.BorderColor = System.Drawing.Color.Honeydew
        Me.lblOrderTypeDeliver.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.lblOrderTypeDeliver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrderTypeDeliver.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOrderTypeDeliver.ForeColor = System.Drawing.Color.White
        Me.lblOrderTypeDeliver.Location = New System.Drawing.Point(0, 0)
        Me.lblOrderTypeDeliver.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOrderTypeDeliver.Name = "lblOrderTypeDeliver"
        Me.lblOrderTypeDeliver.Size = New System.Drawing.Size(180, 22)
        Me.lblOrderTypeDeliver.TabIndex = 0
        Me.lblOrderTypeDeliver.Text = "伝票種別"
        Me.lblOrderTypeDeliver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlOrderTypeDeliver
        '
        Me.pnlOrderTypeDeliver.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlOrderTypeDeliver.BorderColor = System.Drawing.Color.Blue
        Me.pnlOrderTypeDeliver.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.pnlOrderTypeDeliver.CheckedValue = 100
        Me.pnlOrderTypeDeliver.Controls.Add(Me.rdoDeliverSpot)
        Me.pnlOrderTypeDeliver.Controls.Add(Me.rdoDeliverCharter)
        Me.pnlOrderTypeDeliver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOrderTypeDeliver.Location = New System.Drawing.Point(0, 22)
        Me.pnlOrderTypeDeliver.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlOrderTypeDeliver.Name = "pnlOrderTypeDeliver"
        Me.pnlOrderTypeDeliver.Size = New System.Drawing.Size(180, 44)
        Me.pnlOrderTypeDeliver.TabIndex = 1
        '
        'rdoDeliverSpot
        '
        Me.rdoDeliverSpot.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoDeliverSpot.BackColor = System.Drawing.Color.Transparent
        Me.rdoDeliverSpot.CheckedValue = 100
        Me.rdoDeliverSpot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.rdoDeliverSpot.Location = New System.Drawing.Point(13, 9)
        Me.rdoDeliverSpot.Name = "rdoDeliverSpot"
        Me.rdoDeliverSpot.Size = New System.Drawing.Size(70, 26)
        Me.rdoDeliverSpot.TabIndex = 0
        Me.rdoDeliverSpot.Text = "スポット"
        Me.rdoDeliverSpot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoDeliverSpot.UseVisualStyleBackColor = False
        '
        'rdoDeliverCharter
        '
        Me.rdoDeliverCharter.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoDeliverCharter.BackColor = System.Drawing.Color.Transparent
        Me.rdoDeliverCharter.CheckedValue = 120
        Me.rdoDeliverCharter.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoDeliverCharter.Location = New System.Drawing.Point(94, 9)
        Me.rdoDeliverCharter.Name = "rdoDeliverCharter"
        Me.rdoDeliverCharter.Size = New System.Drawing.Size(70, 26)
        Me.rdoDeliverCharter.TabIndex = 1
        Me.rdoDeliverCharter.Text = "常駐便"
        Me.rdoDeliverCharter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoDeliverCharter.UseVisualStyleBackColor = False
        '
        'lblPattern
        '
        Me.lblPattern.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.lblPattern.BorderColor = System.Drawing.Color.Honeydew
        Me.lblPattern.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.lblPattern.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPattern.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPattern.ForeColor = System.Drawing.Color.White
        Me.lblPattern.Location = New System.Drawing.Point(180, 0)
        Me.lblPattern.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPattern.Name = "lblPattern"
        Me.lblPattern.Size = New System.Drawing.Size(434, 22)
        Me.lblPattern.TabIndex = 2
        Me.lblPattern.Text = "配送種別"
        Me.lblPattern.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOrderStatus
        '
        Me.lblOrderStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.lblOrderStatus.BorderColor = System.Drawing.Color.Honeydew
        Me.lblOrderStatus.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.lblOrderStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrderStatus.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOrderStatus.ForeColor = System.Drawing.Color.White
        Me.lblOrderStatus.Location = New System.Drawing.Point(614, 0)
        Me.lblOrderStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOrderStatus.Name = "lblOrderStatus"
        Me.lblOrderStatus.Size = New System.Drawing.Size(440, 22)
        Me.lblOrderStatus.TabIndex = 4
        Me.lblOrderStatus.Text = "伝票状態"
        Me.lblOrderStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPattern
        '
        Me.pnlPattern.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlPattern.BorderColor = System.Drawing.Color.Blue
        Me.pnlPattern.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.pnlPattern.Controls.Add(Me.cboPattern1)
        Me.pnlPattern.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPattern.Location = New System.Drawing.Point(180, 22)
        Me.pnlPattern.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlPattern.Name = "pnlPattern"
        Me.pnlPattern.Size = New System.Drawing.Size(434, 44)
        Me.pnlPattern.TabIndex = 3
        '
        'cboPattern1
        '
        Me.cboPattern1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPattern1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboPattern1.CheckedListSettings.CheckBoxStyle = Infragistics.Win.CheckStyle.CheckBox
        Me.cboPattern1.CheckedListSettings.EditorValueSource = Infragistics.Win.EditorWithComboValueSource.CheckedItems
        Me.cboPattern1.CheckedListSettings.ItemCheckArea = Infragistics.Win.ItemCheckArea.Item
        Me.cboPattern1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.cboPattern1.DisplayMember = "Name"
        Me.cboPattern1.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2013
        Me.cboPattern1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboPattern1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboPattern1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboPattern1.Location = New System.Drawing.Point(9, 11)
        Me.cboPattern1.MaxDropDownItems = 40
        Me.cboPattern1.Name = "cboPattern1"
        Me.cboPattern1.ShowOverflowIndicator = True
        Me.cboPattern1.Size = New System.Drawing.Size(418, 23)
        Me.cboPattern1.TabIndex = 1
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemCheckAll, Me.menuItemmenuItemUncheckAll})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(161, 48)
        '
        'menuItemCheckAll
        '
        Me.menuItemCheckAll.Name = "menuItemCheckAll"
        Me.menuItemCheckAll.Size = New System.Drawing.Size(160, 22)
        Me.menuItemCheckAll.Text = "すべてチェック"
        '
        'menuItemmenuItemUncheckAll
        '
        Me.menuItemmenuItemUncheckAll.Name = "menuItemmenuItemUncheckAll"
        Me.menuItemmenuItemUncheckAll.Size = New System.Drawing.Size(160, 22)
        Me.menuItemmenuItemUncheckAll.Text = "すべてチェック解除"
        '
        'lblDesignate
        '
        Me.lblDesignate.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.lblDesignate.BorderColor = System.Drawing.Color.Honeydew
        Me.lblDesignate.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.lblDesignate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDesignate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDesignate.ForeColor = System.Drawing.Color.White
        Me.lblDesignate.Location = New System.Drawing.Point(1054, 0)
        Me.lblDesignate.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDesignate.Name = "lblDesignate"
        Me.lblDesignate.Size = New System.Drawing.Size(210, 22)
        Me.lblDesignate.TabIndex = 6
        Me.lblDesignate.Text = "表示指定"
        Me.lblDesignate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlDaySelect
        '
        Me.pnlDaySelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlDaySelect.BorderColor = System.Drawing.Color.Blue
        Me.pnlDaySelect.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.pnlDaySelect.Controls.Add(Me.chkDateYesterday)
        Me.pnlDaySelect.Controls.Add(Me.chkDateToday)
        Me.pnlDaySelect.Controls.Add(Me.chkDateTomorrow)
        Me.pnlDaySelect.Controls.Add(Me.chkDateAfter)
        Me.pnlDaySelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDaySelect.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlDaySelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlDaySelect.Location = New System.Drawing.Point(1054, 22)
        Me.pnlDaySelect.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDaySelect.Name = "pnlDaySelect"
        Me.pnlDaySelect.Size = New System.Drawing.Size(210, 44)
        Me.pnlDaySelect.TabIndex = 7
        '
        'chkDateYesterday
        '
        Me.chkDateYesterday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkDateYesterday.AutoEllipsis = True
        Me.chkDateYesterday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkDateYesterday.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkDateYesterday.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkDateYesterday.Location = New System.Drawing.Point(13, 10)
        Me.chkDateYesterday.Name = "chkDateYesterday"
        Me.chkDateYesterday.Size = New System.Drawing.Size(42, 26)
        Me.chkDateYesterday.TabIndex = 27
        Me.chkDateYesterday.Text = "前日"
        Me.chkDateYesterday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDateYesterday.UseVisualStyleBackColor = False
        '
        'chkDateToday
        '
        Me.chkDateToday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkDateToday.AutoEllipsis = True
        Me.chkDateToday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkDateToday.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkDateToday.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkDateToday.Location = New System.Drawing.Point(61, 10)
        Me.chkDateToday.Name = "chkDateToday"
        Me.chkDateToday.Size = New System.Drawing.Size(42, 26)
        Me.chkDateToday.TabIndex = 8
        Me.chkDateToday.Text = "本日"
        Me.chkDateToday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDateToday.UseVisualStyleBackColor = False
        '
        'chkDateTomorrow
        '
        Me.chkDateTomorrow.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkDateTomorrow.AutoEllipsis = True
        Me.chkDateTomorrow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkDateTomorrow.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkDateTomorrow.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkDateTomorrow.Location = New System.Drawing.Point(109, 10)
        Me.chkDateTomorrow.Name = "chkDateTomorrow"
        Me.chkDateTomorrow.Size = New System.Drawing.Size(42, 26)
        Me.chkDateTomorrow.TabIndex = 9
        Me.chkDateTomorrow.Text = "明日"
        Me.chkDateTomorrow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDateTomorrow.UseVisualStyleBackColor = False
        '
        'pnlSlipState
        '
        Me.pnlSlipState.Controls.Add(Me.pnlSlipStateSpot)
        Me.pnlSlipState.Controls.Add(Me.pnlSlipStateCharter)
        Me.pnlSlipState.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSlipState.Location = New System.Drawing.Point(614, 22)
        Me.pnlSlipState.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSlipState.Name = "pnlSlipState"
        Me.pnlSlipState.Size = New System.Drawing.Size(440, 44)
        Me.pnlSlipState.TabIndex = 8
        '
        'pnlSlipStateSpot
        '
        Me.pnlSlipStateSpot.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlSlipStateSpot.BorderColor = System.Drawing.Color.Blue
        Me.pnlSlipStateSpot.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.pnlSlipStateSpot.CheckedValue = 100
        Me.pnlSlipStateSpot.Controls.Add(Me.chkSpotFixed)
        Me.pnlSlipStateSpot.Controls.Add(Me.chkSpotReserve)
        Me.pnlSlipStateSpot.Controls.Add(Me.chkSpotFinish)
        Me.pnlSlipStateSpot.Controls.Add(Me.chkSpotNotYet)
        Me.pnlSlipStateSpot.Controls.Add(Me.chkSpotDeliver)
        Me.pnlSlipStateSpot.Controls.Add(Me.chkSpotArrange)
        Me.pnlSlipStateSpot.Controls.Add(Me.chkSpotReceipt)
        Me.pnlSlipStateSpot.Location = New System.Drawing.Point(0, 0)
        Me.pnlSlipStateSpot.Name = "pnlSlipStateSpot"
        Me.pnlSlipStateSpot.Size = New System.Drawing.Size(441, 44)
        Me.pnlSlipStateSpot.TabIndex = 0
        '
        'chkSpotFixed
        '
        Me.chkSpotFixed.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotFixed.AutoEllipsis = True
        Me.chkSpotFixed.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkSpotFixed.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkSpotFixed.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkSpotFixed.Location = New System.Drawing.Point(373, 10)
        Me.chkSpotFixed.Name = "chkSpotFixed"
        Me.chkSpotFixed.Size = New System.Drawing.Size(56, 26)
        Me.chkSpotFixed.TabIndex = 5
        Me.chkSpotFixed.Text = "確定済"
        Me.chkSpotFixed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotFixed.UseVisualStyleBackColor = False
        '
        'chkSpotReserve
        '
        Me.chkSpotReserve.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotReserve.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkSpotReserve.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkSpotReserve.Location = New System.Drawing.Point(73, 10)
        Me.chkSpotReserve.Name = "chkSpotReserve"
        Me.chkSpotReserve.Size = New System.Drawing.Size(56, 26)
        Me.chkSpotReserve.TabIndex = 0
        Me.chkSpotReserve.Text = "予約中"
        Me.chkSpotReserve.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotReserve.UseVisualStyleBackColor = False
        '
        'chkSpotFinish
        '
        Me.chkSpotFinish.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotFinish.AutoEllipsis = True
        Me.chkSpotFinish.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkSpotFinish.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkSpotFinish.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkSpotFinish.Location = New System.Drawing.Point(313, 10)
        Me.chkSpotFinish.Name = "chkSpotFinish"
        Me.chkSpotFinish.Size = New System.Drawing.Size(56, 26)
        Me.chkSpotFinish.TabIndex = 4
        Me.chkSpotFinish.Text = "完 了"
        Me.chkSpotFinish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotFinish.UseVisualStyleBackColor = False
        '
        'chkSpotNotYet
        '
        Me.chkSpotNotYet.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotNotYet.AutoEllipsis = True
        Me.chkSpotNotYet.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkSpotNotYet.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkSpotNotYet.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkSpotNotYet.Location = New System.Drawing.Point(13, 10)
        Me.chkSpotNotYet.Name = "chkSpotNotYet"
        Me.chkSpotNotYet.Size = New System.Drawing.Size(56, 26)
        Me.chkSpotNotYet.TabIndex = 1
        Me.chkSpotNotYet.Text = "未配車"
        Me.chkSpotNotYet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotNotYet.UseVisualStyleBackColor = False
        '
        'chkSpotDeliver
        '
        Me.chkSpotDeliver.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotDeliver.AutoEllipsis = True
        Me.chkSpotDeliver.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkSpotDeliver.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkSpotDeliver.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkSpotDeliver.Location = New System.Drawing.Point(253, 10)
        Me.chkSpotDeliver.Name = "chkSpotDeliver"
        Me.chkSpotDeliver.Size = New System.Drawing.Size(56, 26)
        Me.chkSpotDeliver.TabIndex = 3
        Me.chkSpotDeliver.Text = "配送中"
        Me.chkSpotDeliver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotDeliver.UseVisualStyleBackColor = False
        '
        'chkSpotArrange
        '
        Me.chkSpotArrange.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotArrange.AutoEllipsis = True
        Me.chkSpotArrange.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkSpotArrange.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkSpotArrange.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkSpotArrange.Location = New System.Drawing.Point(133, 10)
        Me.chkSpotArrange.Name = "chkSpotArrange"
        Me.chkSpotArrange.Size = New System.Drawing.Size(56, 26)
        Me.chkSpotArrange.TabIndex = 1
        Me.chkSpotArrange.Text = "手配中"
        Me.chkSpotArrange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotArrange.UseVisualStyleBackColor = False
        '
        'chkSpotReceipt
        '
        Me.chkSpotReceipt.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotReceipt.AutoEllipsis = True
        Me.chkSpotReceipt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkSpotReceipt.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkSpotReceipt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkSpotReceipt.Location = New System.Drawing.Point(193, 10)
        Me.chkSpotReceipt.Name = "chkSpotReceipt"
        Me.chkSpotReceipt.Size = New System.Drawing.Size(56, 26)
        Me.chkSpotReceipt.TabIndex = 2
        Me.chkSpotReceipt.Text = "引取中"
        Me.chkSpotReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotReceipt.UseVisualStyleBackColor = False
        '
        'pnlSlipStateCharter
        '
        Me.pnlSlipStateCharter.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlSlipStateCharter.BorderColor = System.Drawing.Color.Blue
        Me.pnlSlipStateCharter.BorderStyle = Belmeren.Tools.Controls2.Common.BorderStyle.BorderStyleSingle
        Me.pnlSlipStateCharter.CheckedValue = 100
        Me.pnlSlipStateCharter.Controls.Add(Me.chkCharterFinish)
        Me.pnlSlipStateCharter.Controls.Add(Me.chkCharterNotYet)
        Me.pnlSlipStateCharter.Controls.Add(Me.chkCharterBusiness)
        Me.pnlSlipStateCharter.Location = New System.Drawing.Point(0, 0)
        Me.pnlSlipStateCharter.Name = "pnlSlipStateCharter"
        Me.pnlSlipStateCharter.Size = New System.Drawing.Size(441, 44)
        Me.pnlSlipStateCharter.TabIndex = 5
        '
        'chkCharterFinish
        '
        Me.chkCharterFinish.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCharterFinish.AutoEllipsis = True
        Me.chkCharterFinish.BackColor = System.Drawing.Color.AliceBlue
        Me.chkCharterFinish.Checked = True
        Me.chkCharterFinish.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCharterFinish.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCharterFinish.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCharterFinish.ForeColor = System.Drawing.SystemColors.Highlight
        Me.chkCharterFinish.Location = New System.Drawing.Point(178, 10)
        Me.chkCharterFinish.Name = "chkCharterFinish"
        Me.chkCharterFinish.Size = New System.Drawing.Size(70, 26)
        Me.chkCharterFinish.TabIndex = 2
        Me.chkCharterFinish.Text = "完 了"
        Me.chkCharterFinish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCharterFinish.UseVisualStyleBackColor = False
        '
        'chkCharterNotYet
        '
        Me.chkCharterNotYet.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCharterNotYet.AutoEllipsis = True
        Me.chkCharterNotYet.BackColor = System.Drawing.Color.AliceBlue
        Me.chkCharterNotYet.Checked = True
        Me.chkCharterNotYet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCharterNotYet.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCharterNotYet.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCharterNotYet.ForeColor = System.Drawing.SystemColors.Highlight
        Me.chkCharterNotYet.Location = New System.Drawing.Point(14, 10)
        Me.chkCharterNotYet.Name = "chkCharterNotYet"
        Me.chkCharterNotYet.Size = New System.Drawing.Size(70, 26)
        Me.chkCharterNotYet.TabIndex = 0
        Me.chkCharterNotYet.Text = "未配車"
        Me.chkCharterNotYet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCharterNotYet.UseVisualStyleBackColor = False
        '
        'chkCharterBusiness
        '
        Me.chkCharterBusiness.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCharterBusiness.AutoEllipsis = True
        Me.chkCharterBusiness.BackColor = System.Drawing.Color.AliceBlue
        Me.chkCharterBusiness.Checked = True
        Me.chkCharterBusiness.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCharterBusiness.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkCharterBusiness.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.chkCharterBusiness.ForeColor = System.Drawing.SystemColors.Highlight
        Me.chkCharterBusiness.Location = New System.Drawing.Point(96, 10)
        Me.chkCharterBusiness.Name = "chkCharterBusiness"
        Me.chkCharterBusiness.Size = New System.Drawing.Size(70, 26)
        Me.chkCharterBusiness.TabIndex = 1
        Me.chkCharterBusiness.Text = "業務中"
        Me.chkCharterBusiness.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCharterBusiness.UseVisualStyleBackColor = False
        '
        'cbtn12
        '
        Me.cbtn12.BackColor = System.Drawing.Color.MistyRose
        Me.cbtn12.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn12.ForeColor = System.Drawing.Color.DarkRed
        Me.cbtn12.Location = New System.Drawing.Point(1162, 0)
        Me.cbtn12.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn12.Name = "cbtn12"
        Me.cbtn12.Size = New System.Drawing.Size(86, 30)
        Me.cbtn12.TabIndex = 25
        Me.cbtn12.Text = "閉じる(F12)"
        Me.cbtn12.UseVisualStyleBackColor = False
        '
        'cbtn04
        '
        Me.cbtn04.BackColor = System.Drawing.Color.LightCyan
        Me.cbtn04.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn04.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn04.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn04.ForeColor = System.Drawing.Color.Navy
        Me.cbtn04.Location = New System.Drawing.Point(288, 0)
        Me.cbtn04.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn04.Name = "cbtn04"
        Me.cbtn04.Size = New System.Drawing.Size(88, 30)
        Me.cbtn04.TabIndex = 17
        Me.cbtn04.Text = "配車(F4)"
        Me.cbtn04.UseVisualStyleBackColor = False
        '
        'cbtn05
        '
        Me.cbtn05.BackColor = System.Drawing.Color.Transparent
        Me.cbtn05.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn05.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn05.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn05.Location = New System.Drawing.Point(395, 0)
        Me.cbtn05.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn05.Name = "cbtn05"
        Me.cbtn05.Size = New System.Drawing.Size(104, 30)
        Me.cbtn05.TabIndex = 18
        Me.cbtn05.Text = "更新／最新(F5)"
        Me.cbtn05.UseVisualStyleBackColor = False
        '
        'cbtn08
        '
        Me.cbtn08.BackColor = System.Drawing.Color.Transparent
        Me.cbtn08.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn08.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn08.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn08.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn08.Location = New System.Drawing.Point(715, 0)
        Me.cbtn08.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn08.Name = "cbtn08"
        Me.cbtn08.Size = New System.Drawing.Size(92, 30)
        Me.cbtn08.TabIndex = 21
        Me.cbtn08.Text = "勤怠情報(F8)"
        Me.cbtn08.UseVisualStyleBackColor = False
        '
        'cbtn09
        '
        Me.cbtn09.BackColor = System.Drawing.Color.Transparent
        Me.cbtn09.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn09.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn09.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn09.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn09.Location = New System.Drawing.Point(826, 0)
        Me.cbtn09.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn09.Name = "cbtn09"
        Me.cbtn09.Size = New System.Drawing.Size(104, 30)
        Me.cbtn09.TabIndex = 22
        Me.cbtn09.Text = "配送者詳細(F9)"
        Me.cbtn09.UseVisualStyleBackColor = False
        '
        'cbtn10
        '
        Me.cbtn10.BackColor = System.Drawing.Color.Transparent
        Me.cbtn10.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn10.Location = New System.Drawing.Point(934, 0)
        Me.cbtn10.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn10.Name = "cbtn10"
        Me.cbtn10.Size = New System.Drawing.Size(116, 30)
        Me.cbtn10.TabIndex = 23
        Me.cbtn10.Text = "待機場所指示(F10)"
        Me.cbtn10.UseVisualStyleBackColor = False
        '
        'cbtn11
        '
        Me.cbtn11.BackColor = System.Drawing.Color.Transparent
        Me.cbtn11.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtn11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbtn11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtn11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtn11.Location = New System.Drawing.Point(1054, 0)
        Me.cbtn11.Margin = New System.Windows.Forms.Padding(0)
        Me.cbtn11.Name = "cbtn11"
        Me.cbtn11.Size = New System.Drawing.Size(104, 30)
        Me.cbtn11.TabIndex = 24
        Me.cbtn11.Text = "配車指示書(F11)"
        Me.cbtn11.UseVisualStyleBackColor = False
        '
        'tableFooter
        '
        Me.tableFooter.ColumnCount = 23
        Me.tableBase.SetColumnSpan(Me.tableFooter, 3)
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 116.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.tableFooter.Controls.Add(Me.cbtn01, 0, 0)
        Me.tableFooter.Controls.Add(Me.cbtn02, 2, 0)
        Me.tableFooter.Controls.Add(Me.cbtn12, 22, 0)
        Me.tableFooter.Controls.Add(Me.cbtn03, 4, 0)
        Me.tableFooter.Controls.Add(Me.cbtn11, 20, 0)
        Me.tableFooter.Controls.Add(Me.cbtn10, 18, 0)
        Me.tableFooter.Controls.Add(Me.cbtn09, 16, 0)
        Me.tableFooter.Controls.Add(Me.cbtn08, 14, 0)
        Me.tableFooter.Controls.Add(Me.cbtn07, 12, 0)
        Me.tableFooter.Controls.Add(Me.cbtn06, 10, 0)
        Me.tableFooter.Controls.Add(Me.cbtn05, 8, 0)
        Me.tableFooter.Controls.Add(Me.cbtn04, 6, 0)
        Me.tableFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableFooter.Location = New System.Drawing.Point(8, 904)
        Me.tableFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tableFooter.MinimumSize = New System.Drawing.Size(1126, 0)
        Me.tableFooter.Name = "tableFooter"
        Me.tableFooter.RowCount = 1
        Me.tableFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableFooter.Size = New System.Drawing.Size(1248, 30)
        Me.tableFooter.TabIndex = 28
        '
        'tableBase
        '
        Me.tableBase.ColumnCount = 5
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 318.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Controls.Add(Me.tableHeader, 0, 0)
        Me.tableBase.Controls.Add(Me.tableFooter, 1, 4)
        Me.tableBase.Controls.Add(Me.SplitContainer1, 1, 2)
        Me.tableBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableBase.Location = New System.Drawing.Point(0, 0)
        Me.tableBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tableBase.Name = "tableBase"
        Me.tableBase.RowCount = 6
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Size = New System.Drawing.Size(1264, 942)
        Me.tableBase.TabIndex = 29
        '
        'SplitContainer1
        '
        Me.tableBase.SetColumnSpan(Me.SplitContainer1, 3)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(8, 74)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.multiRowSpot)
        Me.SplitContainer1.Panel1.Controls.Add(Me.multiRowCharter)
        Me.SplitContainer1.Panel1MinSize = 700
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tableDriver)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(1248, 822)
        Me.SplitContainer1.SplitterDistance = 922
        Me.SplitContainer1.SplitterWidth = 8
        Me.SplitContainer1.TabIndex = 29
        '
        'multiRowSpot
        '
        Me.multiRowSpot.AllowDrop = True
        Me.multiRowSpot.AllowUserToAddRows = False
        Me.multiRowSpot.AllowUserToDeleteRows = False
        Me.multiRowSpot.AllowUserToResize = False
        Me.multiRowSpot.AllowUserToZoom = False
        Me.multiRowSpot.BackColor = System.Drawing.Color.WhiteSmoke
        Me.multiRowSpot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.multiRowSpot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.multiRowSpot.Location = New System.Drawing.Point(0, 0)
        Me.multiRowSpot.Margin = New System.Windows.Forms.Padding(0)
        Me.multiRowSpot.MultiSelect = False
        Me.multiRowSpot.Name = "multiRowSpot"
        Me.multiRowSpot.ReadOnly = True
        Me.multiRowSpot.ShowCellToolTips = False
        Me.multiRowSpot.SingleBorderColor = System.Drawing.Color.SlateBlue
        Me.multiRowSpot.Size = New System.Drawing.Size(922, 822)
        Me.multiRowSpot.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.multiRowSpot.TabIndex = 11
        Me.multiRowSpot.Template = Me.DeliverSpotTemplate
        Me.multiRowSpot.ViewMode = GrapeCity.Win.MultiRow.ViewMode.ListBox
        '
        'multiRowCharter
        '
        Me.multiRowCharter.AllowDrop = True
        Me.multiRowCharter.AllowUserToAddRows = False
        Me.multiRowCharter.AllowUserToDeleteRows = False
        Me.multiRowCharter.AllowUserToZoom = False
        Me.multiRowCharter.BackColor = System.Drawing.Color.WhiteSmoke
        Me.multiRowCharter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.multiRowCharter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.multiRowCharter.Location = New System.Drawing.Point(0, 0)
        Me.multiRowCharter.Margin = New System.Windows.Forms.Padding(0)
        Me.multiRowCharter.MultiSelect = False
        Me.multiRowCharter.Name = "multiRowCharter"
        Me.multiRowCharter.ReadOnly = True
        Me.multiRowCharter.ShowResizeTip = GrapeCity.Win.MultiRow.ResizeMode.Horizontal
        Me.multiRowCharter.SingleBorderColor = System.Drawing.Color.SlateBlue
        Me.multiRowCharter.Size = New System.Drawing.Size(922, 822)
        Me.multiRowCharter.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.multiRowCharter.TabIndex = 11
        Me.multiRowCharter.Template = Me.DeliverCharterTemplate
        Me.multiRowCharter.ViewMode = GrapeCity.Win.MultiRow.ViewMode.ListBox
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itemReqTransport})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(169, 26)
        '
        'itemReqTransport
        '
        Me.itemReqTransport.Name = "itemReqTransport"
        Me.itemReqTransport.Size = New System.Drawing.Size(168, 22)
        Me.itemReqTransport.Text = "配車指示書の印刷"
        '
        'ToolTip2
        '
        Me.ToolTip2.AutoPopDelay = 12000
        Me.ToolTip2.InitialDelay = 0
        Me.ToolTip2.ReshowDelay = 100
        Me.ToolTip2.UseAnimation = False
        Me.ToolTip2.UseFading = False
        '
        'DeliveryForm
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(1264, 942)
        Me.Controls.Add(Me.tableBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.MinimumSize = New System.Drawing.Size(1024, 720)
        Me.Name = "DeliveryForm"
        Me.Text = "配車画面"
        Me.tableDriver.ResumeLayout(False)
        Me.lblLayoutOrderTypeRider.ResumeLayout(False)
        Me.pnlLayoutRiderGroup.ResumeLayout(False)
        CType(Me.multiRowDriver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tableHeader.ResumeLayout(False)
        Me.pnlOrderTypeDeliver.ResumeLayout(False)
        Me.pnlPattern.ResumeLayout(False)
        Me.pnlPattern.PerformLayout()
        CType(Me.cboPattern1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlDaySelect.ResumeLayout(False)
        Me.pnlSlipState.ResumeLayout(False)
        Me.pnlSlipStateSpot.ResumeLayout(False)
        Me.pnlSlipStateCharter.ResumeLayout(False)
        Me.tableFooter.ResumeLayout(False)
        Me.tableBase.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.multiRowSpot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.multiRowCharter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
