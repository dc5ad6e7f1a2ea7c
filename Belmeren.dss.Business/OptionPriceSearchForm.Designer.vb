<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionPriceSearchForm
    Inherits BaseMasterSearchForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionPriceSearchForm))
        Me.cMultiRow = New Belmeren.Tools.Controls2.ExGcMultiRow(Me.components)
        Me.MryoukinsonotaBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.PriceOtherSearchData = New Belmeren.dss.Business.PriceOtherSearchData()
        Me.PriceOtherSearchTemplate1 = New Belmeren.dss.Business.OptionPriceSearchTemplate()
        Me.clblPriceClass = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtPriceClass = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.M_ryoukin_fukaTableAdapter = New Belmeren.dss.Business.PriceOtherSearchDataTableAdapters.m_ryoukin_fukaTableAdapter()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MryoukinsonotaBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PriceOtherSearchData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtPriceClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(547, 99)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "検索(F3)"
        '
        'cbtnClear
        '
        Me.cbtnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbtnClear.Location = New System.Drawing.Point(547, 132)
        Me.cbtnClear.TabIndex = 2
        Me.cbtnClear.Text = "クリア(F4)"
        '
        'cbtnDetail
        '
        Me.cbtnDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbtnDetail.Location = New System.Drawing.Point(462, 462)
        Me.cbtnDetail.TabIndex = 5
        Me.cbtnDetail.Text = "詳細表示(F11)"
        '
        'cbtnClose
        '
        Me.cbtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbtnClose.Location = New System.Drawing.Point(565, 462)
        Me.cbtnClose.TabIndex = 6
        '
        'cbtnNew
        '
        Me.cbtnNew.Location = New System.Drawing.Point(7, 462)
        Me.cbtnNew.TabIndex = 4
        '
        'picLogo
        '
        Me.picLogo.Image = Global.Belmeren.dss.Business.My.Resources.Resources.mst_price_supplement_search
        Me.picLogo.Size = New System.Drawing.Size(670, 82)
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
        Me.cMultiRow.DataSource = Me.MryoukinsonotaBindingSource
        Me.cMultiRow.Location = New System.Drawing.Point(7, 171)
        Me.cMultiRow.MultiSelect = False
        Me.cMultiRow.Name = "cMultiRow"
        Me.cMultiRow.ReadOnly = True
        Me.cMultiRow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.cMultiRow.Size = New System.Drawing.Size(655, 283)
        Me.cMultiRow.SplitMode = GrapeCity.Win.MultiRow.SplitMode.None
        Me.cMultiRow.TabIndex = 3
        Me.cMultiRow.TabStop = False
        Me.cMultiRow.Template = Me.PriceOtherSearchTemplate1
        Me.cMultiRow.ViewMode = GrapeCity.Win.MultiRow.ViewMode.ListBox
        '
        'MryoukinsonotaBindingSource
        '
        Me.MryoukinsonotaBindingSource.DataMember = "m_ryoukin_fuka"
        Me.MryoukinsonotaBindingSource.DataSource = Me.PriceOtherSearchData
        '
        'PriceOtherSearchData
        '
        Me.PriceOtherSearchData.DataSetName = "PriceOtherSearchData"
        Me.PriceOtherSearchData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'clblPriceClass
        '
        Me.clblPriceClass.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.clblPriceClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clblPriceClass.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblPriceClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblPriceClass.Location = New System.Drawing.Point(60, 4)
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
        Me.ctxtPriceClass.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.ctxtPriceClass.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtPriceClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctxtPriceClass.DropDown.AllowDrop = False
        Me.ctxtPriceClass.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtPriceClass.EllipsisString = "..."
        Me.ctxtPriceClass.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.Ru
        Me.ctxtPriceClass.FieldName = Nothing
        Me.ctxtPriceClass.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Text
        Me.ctxtPriceClass.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtPriceClass.Format = "ＺH"
        Me.ctxtPriceClass.HighlightText = True
        Me.ctxtPriceClass.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ctxtPriceClass.Location = New System.Drawing.Point(164, 4)
        Me.ctxtPriceClass.Margin = New System.Windows.Forms.Padding(0)
        Me.ctxtPriceClass.MaxLength = 20
        Me.ctxtPriceClass.Name = "ctxtPriceClass"
        Me.ctxtPriceClass.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.ctxtPriceClass.Size = New System.Drawing.Size(216, 20)
        Me.ctxtPriceClass.TabIndex = 0
        Me.ctxtPriceClass.Text = "あいうえおあいうえおかきくけこかきくけこ"
        '
        'M_ryoukin_fukaTableAdapter
        '
        Me.M_ryoukin_fukaTableAdapter.ClearBeforeFill = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackgroundImage = CType(resources.GetObject("TableLayoutPanel1.BackgroundImage"), System.Drawing.Image)
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.clblPriceClass, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ctxtPriceClass, 3, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(85, 112)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(440, 28)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'PriceOtherSearchForm
        '
        Me.ClientSize = New System.Drawing.Size(670, 502)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cMultiRow)
        Me.Name = "PriceOtherSearchForm"
        Me.Text = "付加料金検索"
        Me.Controls.SetChildIndex(Me.cbtnClear, 0)
        Me.Controls.SetChildIndex(Me.cbtnClose, 0)
        Me.Controls.SetChildIndex(Me.cbtnDetail, 0)
        Me.Controls.SetChildIndex(Me.picLogo, 0)
        Me.Controls.SetChildIndex(Me.cbtnNew, 0)
        Me.Controls.SetChildIndex(Me.btnSearch, 0)
        Me.Controls.SetChildIndex(Me.cMultiRow, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MryoukinsonotaBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PriceOtherSearchData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtPriceClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cMultiRow As Belmeren.Tools.Controls2.ExGcMultiRow
    Friend WithEvents clblPriceClass As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents ctxtPriceClass As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents MryoukinsonotaBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents PriceOtherSearchData As Belmeren.dss.Business.PriceOtherSearchData
    Friend WithEvents PriceOtherSearchTemplate1 As Belmeren.dss.Business.OptionPriceSearchTemplate
    Friend WithEvents M_ryoukin_fukaTableAdapter As Belmeren.dss.Business.PriceOtherSearchDataTableAdapters.m_ryoukin_fukaTableAdapter
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
