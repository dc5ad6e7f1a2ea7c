<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KaishaSearchForm
    Inherits Belmeren.dss.Business.BaseMasterSearchForm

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
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KaishaSearchForm))
        Me.ctxtCompanyCD = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblCompanyNameKana = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblCompanyName = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtCompanyNameKana = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.ctxtCompanyName = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblCompanyID = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.clblTelNo = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtTelNo = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.MkaishacodeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.KaishaSearchDataBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.KaishaSearchData = New Belmeren.dss.Business.KaishaSearchData()
        Me.M_kaisha_codeTableAdapter = New Belmeren.dss.Business.KaishaSearchDataTableAdapters.m_kaisha_codeTableAdapter()
        Me.crdoPast = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.crdoCurrent = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.cMultiRow = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.KaishaSearchTemplate1 = New Belmeren.dss.Business.KaishaSearchTemplate()
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cgrpCurrent = New System.Windows.Forms.Panel()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtCompanyCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtCompanyNameKana, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtCompanyName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtTelNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MkaishacodeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KaishaSearchDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KaishaSearchData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpHeader.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.cgrpCurrent.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(594, 127)
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "検索(F3)"
        '
        'cbtnClear
        '
        Me.cbtnClear.Location = New System.Drawing.Point(594, 159)
        Me.cbtnClear.TabIndex = 6
        Me.cbtnClear.Text = "クリア(F4)"
        '
        'cbtnDetail
        '
        Me.cbtnDetail.Location = New System.Drawing.Point(552, 630)
        Me.cbtnDetail.TabIndex = 9
        Me.cbtnDetail.Text = "詳細表示(F11)"
        '
        'cbtnClose
        '
        Me.cbtnClose.Location = New System.Drawing.Point(655, 630)
        Me.cbtnClose.TabIndex = 10
        '
        'cbtnNew
        '
        Me.cbtnNew.Location = New System.Drawing.Point(8, 630)
        Me.cbtnNew.TabIndex = 8
        '
        'picLogo
        '
        Me.picLogo.Image = My.Resources.Resources.mst_company_search
        Me.picLogo.Size = New System.Drawing.Size(759, 82)
        '
        'ctxtCompanyCD
        '
        Me.ctxtCompanyCD.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.ctxtCompanyCD.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtCompanyCD.Dock = System.Windows.Forms.DockStyle.Left
        Me.ctxtCompanyCD.DropDown.AllowDrop = False
        Me.ctxtCompanyCD.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.ctxtCompanyCD.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        Me.ctxtCompanyCD.FieldName = Nothing
        Me.ctxtCompanyCD.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Text
        Me.ctxtCompanyCD.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtCompanyCD.Format = "A9"
        Me.ctxtCompanyCD.HighlightText = True
        Me.ctxtCompanyCD.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ctxtCompanyCD.Location = New System.Drawing.Point(0, 0)
        Me.ctxtCompanyCD.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtCompanyCD.MaxLength = 5
        Me.ctxtCompanyCD.Name = "ctxtCompanyCD"
        Me.ctxtCompanyCD.Size = New System.Drawing.Size(81, 18)
        Me.ctxtCompanyCD.TabIndex = 0
        Me.ctxtCompanyCD.Text = "Z5"
        '
        'clblCompanyNameKana
        '
        Me.clblCompanyNameKana.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCompanyNameKana.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCompanyNameKana.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCompanyNameKana.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblCompanyNameKana.Location = New System.Drawing.Point(60, 52)
        Me.clblCompanyNameKana.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCompanyNameKana.Name = "clblCompanyNameKana"
        Me.clblCompanyNameKana.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblCompanyNameKana.Size = New System.Drawing.Size(120, 20)
        Me.clblCompanyNameKana.TabIndex = 0
        Me.clblCompanyNameKana.Text = "グループ名(カナ)"
        Me.clblCompanyNameKana.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblCompanyName
        '
        Me.clblCompanyName.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCompanyName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCompanyName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCompanyName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblCompanyName.Location = New System.Drawing.Point(60, 28)
        Me.clblCompanyName.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCompanyName.Name = "clblCompanyName"
        Me.clblCompanyName.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblCompanyName.Size = New System.Drawing.Size(120, 20)
        Me.clblCompanyName.TabIndex = 0
        Me.clblCompanyName.Text = "グループ名"
        Me.clblCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtCompanyNameKana
        '
        Me.ctxtCompanyNameKana.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtCompanyNameKana.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctxtCompanyNameKana.DropDown.AllowDrop = False
        Me.ctxtCompanyNameKana.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.ctxtCompanyNameKana.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        Me.ctxtCompanyNameKana.FieldName = Nothing
        Me.ctxtCompanyNameKana.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Text
        Me.ctxtCompanyNameKana.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtCompanyNameKana.Format = "ＫAa9"
        Me.ctxtCompanyNameKana.HighlightText = True
        Me.ctxtCompanyNameKana.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.ctxtCompanyNameKana.Location = New System.Drawing.Point(184, 52)
        Me.ctxtCompanyNameKana.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtCompanyNameKana.MaxLength = 60
        Me.ctxtCompanyNameKana.Name = "ctxtCompanyNameKana"
        Me.ctxtCompanyNameKana.Size = New System.Drawing.Size(313, 20)
        Me.ctxtCompanyNameKana.TabIndex = 2
        Me.ctxtCompanyNameKana.Text = "N60"
        '
        'ctxtCompanyName
        '
        Me.ctxtCompanyName.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtCompanyName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctxtCompanyName.DropDown.AllowDrop = False
        Me.ctxtCompanyName.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.ctxtCompanyName.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        Me.ctxtCompanyName.FieldName = Nothing
        Me.ctxtCompanyName.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Text
        Me.ctxtCompanyName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtCompanyName.Format = "ＺAa9@"
        Me.ctxtCompanyName.HighlightText = True
        Me.ctxtCompanyName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ctxtCompanyName.Location = New System.Drawing.Point(184, 28)
        Me.ctxtCompanyName.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtCompanyName.MaxLength = 60
        Me.ctxtCompanyName.Name = "ctxtCompanyName"
        Me.ctxtCompanyName.Size = New System.Drawing.Size(313, 20)
        Me.ctxtCompanyName.TabIndex = 1
        Me.ctxtCompanyName.Text = "Ｎ(60)"
        '
        'clblCompanyID
        '
        Me.clblCompanyID.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblCompanyID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblCompanyID.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCompanyID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblCompanyID.Location = New System.Drawing.Point(60, 4)
        Me.clblCompanyID.Margin = New System.Windows.Forms.Padding(0)
        Me.clblCompanyID.Name = "clblCompanyID"
        Me.clblCompanyID.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblCompanyID.Size = New System.Drawing.Size(120, 20)
        Me.clblCompanyID.TabIndex = 0
        Me.clblCompanyID.Text = "顧客グループコード"
        Me.clblCompanyID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clblTelNo
        '
        Me.clblTelNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblTelNo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblTelNo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblTelNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblTelNo.Location = New System.Drawing.Point(60, 76)
        Me.clblTelNo.Margin = New System.Windows.Forms.Padding(0)
        Me.clblTelNo.Name = "clblTelNo"
        Me.clblTelNo.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.clblTelNo.Size = New System.Drawing.Size(120, 20)
        Me.clblTelNo.TabIndex = 0
        Me.clblTelNo.Text = "TEL"
        Me.clblTelNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtTelNo
        '
        Me.ctxtTelNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.ctxtTelNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtTelNo.Dock = System.Windows.Forms.DockStyle.Left
        Me.ctxtTelNo.DropDown.AllowDrop = False
        Me.ctxtTelNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.ctxtTelNo.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        Me.ctxtTelNo.FieldName = Nothing
        Me.ctxtTelNo.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Text
        Me.ctxtTelNo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtTelNo.Format = "9"
        Me.ctxtTelNo.HighlightText = True
        Me.ctxtTelNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ctxtTelNo.Location = New System.Drawing.Point(0, 0)
        Me.ctxtTelNo.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtTelNo.MaxLength = 11
        Me.ctxtTelNo.Name = "ctxtTelNo"
        Me.ctxtTelNo.Size = New System.Drawing.Size(81, 18)
        Me.ctxtTelNo.TabIndex = 3
        Me.ctxtTelNo.Text = "99999999999"
        '
        'MkaishacodeBindingSource
        '
        Me.MkaishacodeBindingSource.DataMember = "m_kaisha_code"
        Me.MkaishacodeBindingSource.DataSource = Me.KaishaSearchDataBindingSource
        '
        'KaishaSearchDataBindingSource
        '
        Me.KaishaSearchDataBindingSource.DataSource = Me.KaishaSearchData
        Me.KaishaSearchDataBindingSource.Position = 0
        '
        'KaishaSearchData
        '
        Me.KaishaSearchData.DataSetName = "KaishaSearchData"
        Me.KaishaSearchData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'M_kaisha_codeTableAdapter
        '
        Me.M_kaisha_codeTableAdapter.ClearBeforeFill = True
        '
        'crdoPast
        '
        Me.crdoPast.AutoSize = True
        Me.crdoPast.CheckedValue = CType(0, Short)
        Me.crdoPast.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.crdoPast.Location = New System.Drawing.Point(93, 2)
        Me.crdoPast.Name = "crdoPast"
        Me.crdoPast.Size = New System.Drawing.Size(80, 16)
        Me.crdoPast.TabIndex = 1
        Me.crdoPast.Text = "過去データ"
        Me.crdoPast.UseVisualStyleBackColor = True
        Me.crdoPast.Visible = False
        '
        'crdoCurrent
        '
        Me.crdoCurrent.AutoSize = True
        Me.crdoCurrent.Checked = True
        Me.crdoCurrent.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.crdoCurrent.Location = New System.Drawing.Point(7, 2)
        Me.crdoCurrent.Name = "crdoCurrent"
        Me.crdoCurrent.Size = New System.Drawing.Size(80, 16)
        Me.crdoCurrent.TabIndex = 0
        Me.crdoCurrent.TabStop = True
        Me.crdoCurrent.Text = "最新データ"
        Me.crdoCurrent.UseVisualStyleBackColor = True
        Me.crdoCurrent.Visible = False
        '
        'cMultiRow
        '
        Me.cMultiRow.AllowUserToAddRows = False
        Me.cMultiRow.AllowUserToDeleteRows = False
        Me.cMultiRow.AllowUserToResize = False
        Me.cMultiRow.AllowUserToZoom = False
        Me.cMultiRow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cMultiRow.BackColor = System.Drawing.Color.WhiteSmoke
        CellStyle1.BackColor = System.Drawing.Color.Transparent
        Me.cMultiRow.ColumnHeadersDefaultHeaderCellStyle = CellStyle1
        Me.cMultiRow.DataSource = Me.MkaishacodeBindingSource
        Me.cMultiRow.Location = New System.Drawing.Point(9, 207)
        Me.cMultiRow.MultiSelect = False
        Me.cMultiRow.Name = "cMultiRow"
        Me.cMultiRow.ReadOnly = True
        Me.cMultiRow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.cMultiRow.Size = New System.Drawing.Size(741, 414)
        Me.cMultiRow.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.cMultiRow.TabIndex = 7
        Me.cMultiRow.TabStop = False
        Me.cMultiRow.Template = Me.KaishaSearchTemplate1
        Me.cMultiRow.ViewMode = GrapeCity.Win.MultiRow.ViewMode.PageVisual
        '
        'tlpHeader
        '
        Me.tlpHeader.BackColor = System.Drawing.Color.Transparent
        Me.tlpHeader.BackgroundImage = CType(resources.GetObject("tlpHeader.BackgroundImage"), System.Drawing.Image)
        Me.tlpHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tlpHeader.ColumnCount = 7
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpHeader.Controls.Add(Me.Panel1, 3, 1)
        Me.tlpHeader.Controls.Add(Me.Panel4, 3, 7)
        Me.tlpHeader.Controls.Add(Me.ctxtCompanyNameKana, 3, 5)
        Me.tlpHeader.Controls.Add(Me.ctxtCompanyName, 3, 3)
        Me.tlpHeader.Controls.Add(Me.clblCompanyNameKana, 1, 5)
        Me.tlpHeader.Controls.Add(Me.clblTelNo, 1, 7)
        Me.tlpHeader.Controls.Add(Me.clblCompanyName, 1, 3)
        Me.tlpHeader.Controls.Add(Me.clblCompanyID, 1, 1)
        Me.tlpHeader.Controls.Add(Me.cgrpCurrent, 5, 1)
        Me.tlpHeader.Location = New System.Drawing.Point(9, 92)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 9
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(741, 102)
        Me.tlpHeader.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Panel1.Controls.Add(Me.ctxtCompanyCD)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(184, 5)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 18)
        Me.Panel1.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Panel4.Controls.Add(Me.ctxtTelNo)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(184, 77)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(312, 18)
        Me.Panel4.TabIndex = 3
        '
        'cgrpCurrent
        '
        Me.cgrpCurrent.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.cgrpCurrent.Controls.Add(Me.crdoPast)
        Me.cgrpCurrent.Controls.Add(Me.crdoCurrent)
        Me.cgrpCurrent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgrpCurrent.Location = New System.Drawing.Point(501, 4)
        Me.cgrpCurrent.Margin = New System.Windows.Forms.Padding(0)
        Me.cgrpCurrent.Name = "cgrpCurrent"
        Me.cgrpCurrent.Size = New System.Drawing.Size(180, 20)
        Me.cgrpCurrent.TabIndex = 4
        Me.cgrpCurrent.Visible = False
        '
        'KaishaSearchForm
        '
        Me.ClientSize = New System.Drawing.Size(759, 668)
        Me.Controls.Add(Me.cMultiRow)
        Me.Controls.Add(Me.tlpHeader)
        Me.Name = "KaishaSearchForm"
        Me.Text = "顧客グループ検索"
        Me.Controls.SetChildIndex(Me.tlpHeader, 0)
        Me.Controls.SetChildIndex(Me.btnSearch, 0)
        Me.Controls.SetChildIndex(Me.cMultiRow, 0)
        Me.Controls.SetChildIndex(Me.cbtnClose, 0)
        Me.Controls.SetChildIndex(Me.cbtnDetail, 0)
        Me.Controls.SetChildIndex(Me.picLogo, 0)
        Me.Controls.SetChildIndex(Me.cbtnNew, 0)
        Me.Controls.SetChildIndex(Me.cbtnClear, 0)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtCompanyCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtCompanyNameKana, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtCompanyName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtTelNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MkaishacodeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KaishaSearchDataBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KaishaSearchData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpHeader.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.cgrpCurrent.ResumeLayout(False)
        Me.cgrpCurrent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctxtCompanyCD As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblCompanyNameKana As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents clblCompanyName As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents cMultiRow As Belmeren.Tools.Controls2.ExGcMultiRow
    Friend WithEvents ctxtCompanyName As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblCompanyID As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents clblTelNo As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents KaishaSearchTemplate1 As KaishaSearchTemplate
    Friend WithEvents KaishaSearchDataBindingSource As BindingSource
    Friend WithEvents KaishaSearchData As KaishaSearchData
    Friend WithEvents MkaishacodeBindingSource As BindingSource
    Friend WithEvents M_kaisha_codeTableAdapter As KaishaSearchDataTableAdapters.m_kaisha_codeTableAdapter
    Private WithEvents ctxtCompanyNameKana As Tools.Controls2.ExGcTextBox
    Private WithEvents ctxtTelNo As Tools.Controls2.ExGcTextBox
    Private WithEvents tlpHeader As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel4 As Panel
    Private WithEvents crdoPast As Tools.Controls2.ExRadioButton
    Private WithEvents crdoCurrent As Tools.Controls2.ExRadioButton
    Private WithEvents cgrpCurrent As Panel
End Class
