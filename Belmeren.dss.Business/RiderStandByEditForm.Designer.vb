Imports Belmeren.Tools.Controls2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class RiderStandByEditForm
    Inherits BaseMasterSearchEditForm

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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RiderStandByEditForm))
        ctxtUpdOpe = New ExGcTextBox(components)
        clblUpdOpe = New ExLabel(components)
        ctxtRegOpe = New ExGcTextBox(components)
        clblRegOpe = New ExLabel(components)
        ctxtUpdDate = New ExGcTextBox(components)
        clblUpdDate = New ExLabel(components)
        ctxtRegDate = New ExGcTextBox(components)
        clblRegDate = New ExLabel(components)
        ctxtStandbyLocate = New ExGcTextBox(components)
        clblHolidayNm = New ExLabel(components)
        ctxtOrderNo = New ExGcTextBox(components)
        clblOrderNo = New ExLabel(components)
        cMultiRow = New ExGcMultiRow(components)
        MriderstandbyBindingSource = New BindingSource(components)
        RiderStandByEditData = New RiderStandByEditData()
        RiderStandByEditTemplate = New RiderStandByEditTemplate()
        M_rider_standbyTableAdapter = New RiderStandByEditDataTableAdapters.m_rider_standbyTableAdapter()
        tblBase = New TableLayoutPanel()
        TableLayoutPanel1 = New TableLayoutPanel()
        CType(picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ctxtUpdOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ctxtRegOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ctxtUpdDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ctxtRegDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ctxtStandbyLocate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ctxtOrderNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(cMultiRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(MriderstandbyBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RiderStandByEditData, System.ComponentModel.ISupportInitialize).BeginInit()
        tblBase.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' cbtnClear
        ' 
        cbtnClear.DialogResult = DialogResult.None
        cbtnClear.Location = New Point(445, 506)
        cbtnClear.Size = New Size(97, 30)
        cbtnClear.TabIndex = 10
        cbtnClear.Text = "クリア(F4)"
        ' 
        ' cbtnClose
        ' 
        cbtnClose.BackColor = Color.MistyRose
        cbtnClose.ForeColor = Color.DarkRed
        cbtnClose.Location = New Point(651, 506)
        cbtnClose.Size = New Size(97, 30)
        cbtnClose.UseVisualStyleBackColor = False
        ' 
        ' cbtnRegist
        ' 
        cbtnRegist.BackColor = Color.LightCyan
        cbtnRegist.ForeColor = Color.Navy
        cbtnRegist.Location = New Point(548, 506)
        cbtnRegist.Size = New Size(97, 30)
        cbtnRegist.TabIndex = 11
        cbtnRegist.UseVisualStyleBackColor = False
        ' 
        ' picLogo
        ' 
        picLogo.Image = My.Resources.mst_rider_standby_reg
        picLogo.Size = New Size(758, 82)
        ' 
        ' ctxtUpdOpe
        ' 
        ctxtUpdOpe.Anchor = AnchorStyles.Bottom
        ctxtUpdOpe.BackColor = Color.WhiteSmoke
        ctxtUpdOpe.DisabledBackColor = Color.WhiteSmoke
        ctxtUpdOpe.DropDown.AllowDrop = False
        ctxtUpdOpe.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        ctxtUpdOpe.EllipsisString = "..."
        ctxtUpdOpe.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        ctxtUpdOpe.FieldName = Nothing
        ctxtUpdOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        ctxtUpdOpe.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        ctxtUpdOpe.HighlightText = True
        ctxtUpdOpe.Location = New Point(648, 474)
        ctxtUpdOpe.Name = "ctxtUpdOpe"
        ctxtUpdOpe.ReadOnly = True
        ctxtUpdOpe.ReadOnlyBackColor = Color.WhiteSmoke
        ctxtUpdOpe.Size = New Size(100, 20)
        ctxtUpdOpe.TabIndex = 9
        ctxtUpdOpe.TabStop = False
        ctxtUpdOpe.Text = "xxxxxxxxxxxxxxxxxxxx"
        ' 
        ' clblUpdOpe
        ' 
        clblUpdOpe.Anchor = AnchorStyles.Bottom
        clblUpdOpe.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        clblUpdOpe.ForeColor = SystemColors.ControlText
        clblUpdOpe.Location = New Point(599, 473)
        clblUpdOpe.Name = "clblUpdOpe"
        clblUpdOpe.Size = New Size(48, 20)
        clblUpdOpe.TabIndex = 8
        clblUpdOpe.Text = "更新者"
        clblUpdOpe.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' ctxtRegOpe
        ' 
        ctxtRegOpe.Anchor = AnchorStyles.Bottom
        ctxtRegOpe.BackColor = Color.WhiteSmoke
        ctxtRegOpe.DisabledBackColor = Color.WhiteSmoke
        ctxtRegOpe.DropDown.AllowDrop = False
        ctxtRegOpe.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        ctxtRegOpe.EllipsisString = "..."
        ctxtRegOpe.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        ctxtRegOpe.FieldName = Nothing
        ctxtRegOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        ctxtRegOpe.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        ctxtRegOpe.HighlightText = True
        ctxtRegOpe.Location = New Point(247, 474)
        ctxtRegOpe.Name = "ctxtRegOpe"
        ctxtRegOpe.ReadOnly = True
        ctxtRegOpe.ReadOnlyBackColor = Color.WhiteSmoke
        ctxtRegOpe.Size = New Size(100, 20)
        ctxtRegOpe.TabIndex = 5
        ctxtRegOpe.TabStop = False
        ctxtRegOpe.Text = "xxxxxxxxxxxxxxxxxxxx"
        ' 
        ' clblRegOpe
        ' 
        clblRegOpe.Anchor = AnchorStyles.Bottom
        clblRegOpe.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        clblRegOpe.ForeColor = SystemColors.ControlText
        clblRegOpe.Location = New Point(198, 473)
        clblRegOpe.Name = "clblRegOpe"
        clblRegOpe.Size = New Size(48, 20)
        clblRegOpe.TabIndex = 4
        clblRegOpe.Text = "登録者"
        clblRegOpe.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' ctxtUpdDate
        ' 
        ctxtUpdDate.Anchor = AnchorStyles.Bottom
        ctxtUpdDate.BackColor = Color.WhiteSmoke
        ctxtUpdDate.DisabledBackColor = Color.WhiteSmoke
        ctxtUpdDate.DropDown.AllowDrop = False
        ctxtUpdDate.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        ctxtUpdDate.EllipsisString = "..."
        ctxtUpdDate.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        ctxtUpdDate.FieldName = Nothing
        ctxtUpdDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        ctxtUpdDate.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        ctxtUpdDate.HighlightText = True
        ctxtUpdDate.Location = New Point(476, 474)
        ctxtUpdDate.Name = "ctxtUpdDate"
        ctxtUpdDate.ReadOnly = True
        ctxtUpdDate.ReadOnlyBackColor = Color.WhiteSmoke
        ctxtUpdDate.Size = New Size(119, 20)
        ctxtUpdDate.TabIndex = 7
        ctxtUpdDate.TabStop = False
        ctxtUpdDate.Text = "yyyy/MM/dd HH:mm:ss"
        ' 
        ' clblUpdDate
        ' 
        clblUpdDate.Anchor = AnchorStyles.Bottom
        clblUpdDate.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        clblUpdDate.ForeColor = SystemColors.ControlText
        clblUpdDate.Location = New Point(418, 473)
        clblUpdDate.Name = "clblUpdDate"
        clblUpdDate.Size = New Size(57, 20)
        clblUpdDate.TabIndex = 6
        clblUpdDate.Text = "更新日時"
        clblUpdDate.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' ctxtRegDate
        ' 
        ctxtRegDate.Anchor = AnchorStyles.Bottom
        ctxtRegDate.BackColor = Color.WhiteSmoke
        ctxtRegDate.DisabledBackColor = Color.WhiteSmoke
        ctxtRegDate.DropDown.AllowDrop = False
        ctxtRegDate.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        ctxtRegDate.EllipsisString = "..."
        ctxtRegDate.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.None
        ctxtRegDate.FieldName = Nothing
        ctxtRegDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        ctxtRegDate.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        ctxtRegDate.HighlightText = True
        ctxtRegDate.Location = New Point(72, 474)
        ctxtRegDate.Name = "ctxtRegDate"
        ctxtRegDate.ReadOnly = True
        ctxtRegDate.ReadOnlyBackColor = Color.WhiteSmoke
        ctxtRegDate.Size = New Size(119, 20)
        ctxtRegDate.TabIndex = 3
        ctxtRegDate.TabStop = False
        ctxtRegDate.Text = "yyyy/MM/dd HH:mm:ss"
        ' 
        ' clblRegDate
        ' 
        clblRegDate.Anchor = AnchorStyles.Bottom
        clblRegDate.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        clblRegDate.ForeColor = SystemColors.ControlText
        clblRegDate.Location = New Point(13, 473)
        clblRegDate.Name = "clblRegDate"
        clblRegDate.Size = New Size(58, 20)
        clblRegDate.TabIndex = 2
        clblRegDate.Text = "登録日時"
        clblRegDate.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' ctxtStandbyLocate
        ' 
        ctxtStandbyLocate.Anchor = AnchorStyles.Bottom
        ctxtStandbyLocate.ContentAlignment = ContentAlignment.MiddleLeft
        ctxtStandbyLocate.DropDown.AllowDrop = False
        ctxtStandbyLocate.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        ctxtStandbyLocate.EllipsisString = "..."
        ctxtStandbyLocate.FieldName = "待機場所名"
        ctxtStandbyLocate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        ctxtStandbyLocate.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        ctxtStandbyLocate.Format = "ＺH"
        ctxtStandbyLocate.HighlightText = True
        ctxtStandbyLocate.ImeMode = ImeMode.Hiragana
        ctxtStandbyLocate.Location = New Point(80, 0)
        ctxtStandbyLocate.Margin = New Padding(0)
        ctxtStandbyLocate.MaxLength = 30
        ctxtStandbyLocate.Name = "ctxtStandbyLocate"
        ctxtStandbyLocate.Padding = New Padding(5, 1, 1, 1)
        ctxtStandbyLocate.Size = New Size(246, 20)
        ctxtStandbyLocate.TabIndex = 1
        ctxtStandbyLocate.Text = "ｘｘｘ"
        ' 
        ' clblHolidayNm
        ' 
        clblHolidayNm.BackColor = Color.FromArgb(CByte(216), CByte(228), CByte(248))
        clblHolidayNm.Dock = DockStyle.Fill
        clblHolidayNm.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Number
        clblHolidayNm.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        clblHolidayNm.ForeColor = Color.Blue
        clblHolidayNm.Location = New Point(0, 1)
        clblHolidayNm.Margin = New Padding(0, 1, 0, 1)
        clblHolidayNm.Name = "clblHolidayNm"
        clblHolidayNm.Padding = New Padding(0, 0, 5, 0)
        clblHolidayNm.Size = New Size(80, 18)
        clblHolidayNm.TabIndex = 0
        clblHolidayNm.Text = "待機場所名"
        clblHolidayNm.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' ctxtOrderNo
        ' 
        ctxtOrderNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        ctxtOrderNo.Anchor = AnchorStyles.Bottom
        ctxtOrderNo.ContentAlignment = ContentAlignment.MiddleRight
        ctxtOrderNo.DropDown.AllowDrop = False
        ctxtOrderNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        ctxtOrderNo.EllipsisString = "..."
        ctxtOrderNo.FieldName = "表示順位"
        ctxtOrderNo.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        ctxtOrderNo.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        ctxtOrderNo.Format = "9"
        ctxtOrderNo.HighlightText = True
        ctxtOrderNo.ImeMode = ImeMode.Disable
        ctxtOrderNo.Location = New Point(406, 0)
        ctxtOrderNo.Margin = New Padding(0)
        ctxtOrderNo.MaxLength = 10
        ctxtOrderNo.Name = "ctxtOrderNo"
        ctxtOrderNo.Padding = New Padding(1, 1, 5, 1)
        ctxtOrderNo.Size = New Size(80, 20)
        ctxtOrderNo.TabIndex = 3
        ctxtOrderNo.Text = "0"
        ' 
        ' clblOrderNo
        ' 
        clblOrderNo.BackColor = Color.FromArgb(CByte(216), CByte(228), CByte(248))
        clblOrderNo.Dock = DockStyle.Fill
        clblOrderNo.Font = New Font("ＭＳ Ｐゴシック", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        clblOrderNo.ForeColor = Color.Blue
        clblOrderNo.Location = New Point(326, 1)
        clblOrderNo.Margin = New Padding(0, 1, 0, 1)
        clblOrderNo.Name = "clblOrderNo"
        clblOrderNo.Padding = New Padding(0, 0, 5, 0)
        clblOrderNo.Size = New Size(80, 18)
        clblOrderNo.TabIndex = 2
        clblOrderNo.Text = "表示順位"
        clblOrderNo.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' cMultiRow
        ' 
        cMultiRow.AllowClipboard = False
        cMultiRow.AllowUserToAddRows = False
        cMultiRow.AllowUserToDeleteRows = False
        cMultiRow.AllowUserToResize = False
        cMultiRow.AllowUserToZoom = False
        cMultiRow.BackColor = Color.WhiteSmoke
        cMultiRow.ClipboardCopyMode = GrapeCity.Win.MultiRow.ClipboardCopyMode.Disable
        cMultiRow.DataSource = MriderstandbyBindingSource
        cMultiRow.Dock = DockStyle.Fill
        cMultiRow.Location = New Point(60, 4)
        cMultiRow.Margin = New Padding(0)
        cMultiRow.MultiSelect = False
        cMultiRow.Name = "cMultiRow"
        cMultiRow.ReadOnly = True
        cMultiRow.ScrollBars = ScrollBars.Vertical
        cMultiRow.Size = New Size(486, 318)
        cMultiRow.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        cMultiRow.TabIndex = 0
        cMultiRow.TabStop = False
        cMultiRow.Template = RiderStandByEditTemplate
        cMultiRow.ViewMode = GrapeCity.Win.MultiRow.ViewMode.Table
        ' 
        ' MriderstandbyBindingSource
        ' 
        MriderstandbyBindingSource.DataMember = "m_rider_standby"
        MriderstandbyBindingSource.DataSource = RiderStandByEditData
        ' 
        ' RiderStandByEditData
        ' 
        RiderStandByEditData.DataSetName = "RiderStandByEditData"
        RiderStandByEditData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' 
        ' M_rider_standbyTableAdapter
        ' 
        M_rider_standbyTableAdapter.ClearBeforeFill = True
        ' 
        ' tblBase
        ' 
        tblBase.BackColor = Color.Transparent
        tblBase.BackgroundImage = CType(resources.GetObject("tblBase.BackgroundImage"), Image)
        tblBase.ColumnCount = 3
        tblBase.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60F))
        tblBase.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tblBase.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60F))
        tblBase.Controls.Add(cMultiRow, 1, 1)
        tblBase.Controls.Add(TableLayoutPanel1, 1, 3)
        tblBase.Location = New Point(76, 97)
        tblBase.Name = "tblBase"
        tblBase.RowCount = 5
        tblBase.RowStyles.Add(New RowStyle(SizeType.Absolute, 4F))
        tblBase.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tblBase.RowStyles.Add(New RowStyle(SizeType.Absolute, 4F))
        tblBase.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        tblBase.RowStyles.Add(New RowStyle(SizeType.Absolute, 4F))
        tblBase.Size = New Size(606, 350)
        tblBase.TabIndex = 1
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 4
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 80F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 80F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 80F))
        TableLayoutPanel1.Controls.Add(clblHolidayNm, 0, 0)
        TableLayoutPanel1.Controls.Add(ctxtOrderNo, 3, 0)
        TableLayoutPanel1.Controls.Add(clblOrderNo, 2, 0)
        TableLayoutPanel1.Controls.Add(ctxtStandbyLocate, 1, 0)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(60, 326)
        TableLayoutPanel1.Margin = New Padding(0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Size = New Size(486, 20)
        TableLayoutPanel1.TabIndex = 1
        ' 
        ' RiderStandByEditForm
        ' 
        ClientSize = New Size(758, 548)
        Controls.Add(tblBase)
        Controls.Add(ctxtUpdOpe)
        Controls.Add(clblUpdOpe)
        Controls.Add(ctxtRegOpe)
        Controls.Add(clblRegOpe)
        Controls.Add(ctxtUpdDate)
        Controls.Add(clblUpdDate)
        Controls.Add(ctxtRegDate)
        Controls.Add(clblRegDate)
        Name = "RiderStandByEditForm"
        Text = "z"
        Controls.SetChildIndex(cbtnClose, 0)
        Controls.SetChildIndex(cbtnRegist, 0)
        Controls.SetChildIndex(cbtnClear, 0)
        Controls.SetChildIndex(picLogo, 0)
        Controls.SetChildIndex(clblRegDate, 0)
        Controls.SetChildIndex(ctxtRegDate, 0)
        Controls.SetChildIndex(clblUpdDate, 0)
        Controls.SetChildIndex(ctxtUpdDate, 0)
        Controls.SetChildIndex(clblRegOpe, 0)
        Controls.SetChildIndex(ctxtRegOpe, 0)
        Controls.SetChildIndex(clblUpdOpe, 0)
        Controls.SetChildIndex(ctxtUpdOpe, 0)
        Controls.SetChildIndex(tblBase, 0)
        CType(picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ctxtUpdOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ctxtRegOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ctxtUpdDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ctxtRegDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ctxtStandbyLocate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ctxtOrderNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cMultiRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(MriderstandbyBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RiderStandByEditData, System.ComponentModel.ISupportInitialize).EndInit()
        tblBase.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

#Region " メーンインスタンス "

    Friend WithEvents RiderStandByEditTemplate As RiderStandByEditTemplate
    Friend WithEvents RiderStandByEditData As RiderStandByEditData
    Friend WithEvents MriderstandbyBindingSource As BindingSource
    Friend WithEvents M_rider_standbyTableAdapter As RiderStandByEditDataTableAdapters.m_rider_standbyTableAdapter

#End Region
    Friend WithEvents ctxtStandbyLocate As ExGcTextBox
    Friend WithEvents clblHolidayNm As ExLabel
    Friend WithEvents ctxtOrderNo As ExGcTextBox
    Friend WithEvents clblOrderNo As ExLabel
    Private WithEvents tblBase As TableLayoutPanel
    Private WithEvents cMultiRow As ExGcMultiRow
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel

#Region "フォーム定義"
    Private WithEvents ctxtUpdOpe As ExGcTextBox
    Private WithEvents clblUpdOpe As ExLabel
    Private WithEvents ctxtRegOpe As ExGcTextBox
    Private WithEvents clblRegOpe As ExLabel
    Private WithEvents ctxtUpdDate As ExGcTextBox
    Private WithEvents clblUpdDate As ExLabel
    Private WithEvents ctxtRegDate As ExGcTextBox
    Private WithEvents clblRegDate As ExLabel
#End Region

End Class
