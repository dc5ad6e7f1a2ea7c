<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddressSearchForm
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddressSearchForm))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("北海道")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("青森県")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("岩手県")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("宮城県")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("秋田県")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("山形県")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("福島県")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("茨城県")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("栃木県")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("群馬県")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("埼玉県")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("千葉県")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("東京都")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("神奈川県")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("新潟県")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("富山県")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("石川県")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("福井県")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("山梨県")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("長野県")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("岐阜県")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("静岡県")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("愛知県")
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("三重県")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("滋賀県")
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("京都府")
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("大阪府")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("兵庫県")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("奈良県")
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("和歌山県")
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("鳥取県")
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("島根県")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("岡山県")
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("広島県")
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("山口県")
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("徳島県")
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("香川県")
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("愛媛県")
        Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("高知県")
        Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("福岡県")
        Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("佐賀県")
        Dim TreeNode42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("長崎県")
        Dim TreeNode43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("熊本県")
        Dim TreeNode44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("大分県")
        Dim TreeNode45 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("宮崎県")
        Dim TreeNode46 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("鹿児島県")
        Dim TreeNode47 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("沖縄県")
        Me.tableBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tableFooter = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.MapSearch = New AxAMSRCHV20Lib.AxAMSRCHV20()
        Me.tableView = New System.Windows.Forms.TableLayoutPanel()
        Me.treeAddress = New System.Windows.Forms.TreeView()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.Label()
        Me.tableBase.SuspendLayout()
        Me.tableFooter.SuspendLayout()
        CType(Me.MapSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tableView.SuspendLayout()
        Me.SuspendLayout()
        '
        'tableBase
        '
        Me.tableBase.ColumnCount = 3
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableBase.Controls.Add(Me.tableFooter, 1, 3)
        Me.tableBase.Controls.Add(Me.tableView, 1, 1)
        Me.tableBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableBase.Location = New System.Drawing.Point(0, 0)
        Me.tableBase.Name = "tableBase"
        Me.tableBase.RowCount = 5
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tableBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableBase.Size = New System.Drawing.Size(484, 542)
        Me.tableBase.TabIndex = 0
        '
        'tableFooter
        '
        Me.tableFooter.ColumnCount = 4
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tableFooter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tableFooter.Controls.Add(Me.btnAccept, 1, 0)
        Me.tableFooter.Controls.Add(Me.btnClose, 3, 0)
        Me.tableFooter.Controls.Add(Me.MapSearch, 0, 0)
        Me.tableFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableFooter.Location = New System.Drawing.Point(8, 504)
        Me.tableFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.tableFooter.Name = "tableFooter"
        Me.tableFooter.RowCount = 1
        Me.tableFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableFooter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableFooter.Size = New System.Drawing.Size(468, 30)
        Me.tableFooter.TabIndex = 1
        '
        'btnAccept
        '
        Me.btnAccept.BackColor = System.Drawing.Color.LightCyan
        Me.btnAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAccept.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAccept.Enabled = False
        Me.btnAccept.ForeColor = System.Drawing.Color.Navy
        Me.btnAccept.Location = New System.Drawing.Point(284, 0)
        Me.btnAccept.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(90, 30)
        Me.btnAccept.TabIndex = 1
        Me.btnAccept.Text = "決定(F11)"
        Me.btnAccept.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.MistyRose
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.btnClose.Location = New System.Drawing.Point(378, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 30)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "閉じる(F12)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'MapSearch
        '
        Me.MapSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MapSearch.Enabled = True
        Me.MapSearch.Location = New System.Drawing.Point(249, 3)
        Me.MapSearch.Name = "MapSearch"
        Me.MapSearch.OcxState = CType(resources.GetObject("MapSearch.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MapSearch.Size = New System.Drawing.Size(32, 32)
        Me.MapSearch.TabIndex = 0
        '
        'tableView
        '
        Me.tableView.BackgroundImage = Global.Belmeren.dss.Map.My.Resources.Resources.map_address_back01
        Me.tableView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.tableView.ColumnCount = 3
        Me.tableView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tableView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tableView.Controls.Add(Me.treeAddress, 1, 3)
        Me.tableView.Controls.Add(Me.lblAddress, 1, 1)
        Me.tableView.Controls.Add(Me.TextBox3, 1, 5)
        Me.tableView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableView.Location = New System.Drawing.Point(8, 8)
        Me.tableView.Margin = New System.Windows.Forms.Padding(0)
        Me.tableView.Name = "tableView"
        Me.tableView.RowCount = 7
        Me.tableView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableView.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableView.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableView.Size = New System.Drawing.Size(468, 488)
        Me.tableView.TabIndex = 0
        '
        'treeAddress
        '
        Me.treeAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeAddress.Location = New System.Drawing.Point(40, 35)
        Me.treeAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.treeAddress.Name = "treeAddress"
        TreeNode1.Name = "Hokkaido"
        TreeNode1.Text = "北海道"
        TreeNode2.Name = "Aomori"
        TreeNode2.Text = "青森県"
        TreeNode3.Name = "Iwate"
        TreeNode3.Text = "岩手県"
        TreeNode4.Name = "Miyagi"
        TreeNode4.Text = "宮城県"
        TreeNode5.Name = "Akita"
        TreeNode5.Text = "秋田県"
        TreeNode6.Name = "Yamagata"
        TreeNode6.Text = "山形県"
        TreeNode7.Name = "Fukusima"
        TreeNode7.Text = "福島県"
        TreeNode8.Name = "Ibaragi"
        TreeNode8.Text = "茨城県"
        TreeNode9.Name = "Tochigi"
        TreeNode9.Text = "栃木県"
        TreeNode10.Name = "Gunma"
        TreeNode10.Text = "群馬県"
        TreeNode11.Name = "Saitama"
        TreeNode11.Text = "埼玉県"
        TreeNode12.Name = "Chiba"
        TreeNode12.Text = "千葉県"
        TreeNode13.Name = "Tokyo"
        TreeNode13.Text = "東京都"
        TreeNode14.Name = "Kanagawa"
        TreeNode14.Text = "神奈川県"
        TreeNode15.Name = "Niigata"
        TreeNode15.Text = "新潟県"
        TreeNode16.Name = "Toyama"
        TreeNode16.Text = "富山県"
        TreeNode17.Name = "Isikawa"
        TreeNode17.Text = "石川県"
        TreeNode18.Name = "Fukui"
        TreeNode18.Text = "福井県"
        TreeNode19.Name = "Yamanasi"
        TreeNode19.Text = "山梨県"
        TreeNode20.Name = "Nagano"
        TreeNode20.Text = "長野県"
        TreeNode21.Name = "Gifu"
        TreeNode21.Text = "岐阜県"
        TreeNode22.Name = "Sizuoka"
        TreeNode22.Text = "静岡県"
        TreeNode23.Name = "Aichi"
        TreeNode23.Text = "愛知県"
        TreeNode24.Name = "Mie"
        TreeNode24.Text = "三重県"
        TreeNode25.Name = "Siga"
        TreeNode25.Text = "滋賀県"
        TreeNode26.Name = "Kyoto"
        TreeNode26.Text = "京都府"
        TreeNode27.Name = "Oosaka"
        TreeNode27.Text = "大阪府"
        TreeNode28.Name = "Hyogo"
        TreeNode28.Text = "兵庫県"
        TreeNode29.Name = "Nara"
        TreeNode29.Text = "奈良県"
        TreeNode30.Name = "Wakayama"
        TreeNode30.Text = "和歌山県"
        TreeNode31.Name = "Tottori"
        TreeNode31.Text = "鳥取県"
        TreeNode32.Name = "Simane"
        TreeNode32.Text = "島根県"
        TreeNode33.Name = "Okayama"
        TreeNode33.Text = "岡山県"
        TreeNode34.Name = "Hirosima"
        TreeNode34.Text = "広島県"
        TreeNode35.Name = "Yamaguti"
        TreeNode35.Text = "山口県"
        TreeNode36.Name = "Tokusima"
        TreeNode36.Text = "徳島県"
        TreeNode37.Name = "kagawa"
        TreeNode37.Text = "香川県"
        TreeNode38.Name = "Ehime"
        TreeNode38.Text = "愛媛県"
        TreeNode39.Name = "Kouchi"
        TreeNode39.Text = "高知県"
        TreeNode40.Name = "Fukuoka"
        TreeNode40.Text = "福岡県"
        TreeNode41.Name = "Saga"
        TreeNode41.Text = "佐賀県"
        TreeNode42.Name = "Nagasaki"
        TreeNode42.Text = "長崎県"
        TreeNode43.Name = "Kumamoto"
        TreeNode43.Text = "熊本県"
        TreeNode44.Name = "Ooita"
        TreeNode44.Text = "大分県"
        TreeNode45.Name = "Miyazaki"
        TreeNode45.Text = "宮崎県"
        TreeNode46.Name = "Kagosima"
        TreeNode46.Text = "鹿児島県"
        TreeNode47.Name = "Okinawa"
        TreeNode47.Text = "沖縄県"
        Me.treeAddress.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode8, TreeNode9, TreeNode10, TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16, TreeNode17, TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23, TreeNode24, TreeNode25, TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31, TreeNode32, TreeNode33, TreeNode34, TreeNode35, TreeNode36, TreeNode37, TreeNode38, TreeNode39, TreeNode40, TreeNode41, TreeNode42, TreeNode43, TreeNode44, TreeNode45, TreeNode46, TreeNode47})
        Me.treeAddress.Size = New System.Drawing.Size(388, 418)
        Me.treeAddress.TabIndex = 1
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddress.Location = New System.Drawing.Point(40, 8)
        Me.lblAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Padding = New System.Windows.Forms.Padding(2)
        Me.lblAddress.Size = New System.Drawing.Size(388, 19)
        Me.lblAddress.TabIndex = 0
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox3.Location = New System.Drawing.Point(40, 461)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.TextBox3.Size = New System.Drawing.Size(388, 19)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Text = "都道府県をダブルクリックすると、市町村～番地の住所を展開します。"
        Me.TextBox3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AddressSearchForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(484, 542)
        Me.Controls.Add(Me.tableBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AddressSearchForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "住所検索"
        Me.tableBase.ResumeLayout(False)
        Me.tableFooter.ResumeLayout(False)
        CType(Me.MapSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tableView.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents MapSearch As AxAMSRCHV20Lib.AxAMSRCHV20
    Private WithEvents tableBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tableFooter As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnAccept As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents tableView As System.Windows.Forms.TableLayoutPanel
    Private WithEvents treeAddress As System.Windows.Forms.TreeView
    Private WithEvents lblAddress As System.Windows.Forms.Label
    Private WithEvents TextBox3 As System.Windows.Forms.Label
End Class
