<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class MapControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If _polyline IsNot Nothing Then Runtime.InteropServices.Marshal.ReleaseComObject(_polyline)
                If components IsNot Nothing Then components.Dispose()

            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        Dim Label3 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MapControl))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAddMinutes = New System.Windows.Forms.Button()
        Me.chkUseTollway = New System.Windows.Forms.CheckBox()
        Me.cboCalcMethod = New System.Windows.Forms.ComboBox()
        Me.chkSearchDisplayedAddressNumber = New System.Windows.Forms.CheckBox()
        Me.lblVICS = New System.Windows.Forms.CheckBox()
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpSearch = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlMap = New System.Windows.Forms.Panel()
        Me.MapSearch = New AxAMSRCHV20Lib.AxAMSRCHV20()
        Me.MapFigure = New AxAMFIGV20Lib.AxAMFIGV20()
        Me.MapRoute = New AxAMRTV20Lib.AxAMRTV20()
        Me.MapBar = New AxAMV20Lib.AxAMSBar()
        Me.AMVMap = New AxAMV20Lib.AxAMV20()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtMinutes = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.numDistance = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.btnZoom = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnRecompute = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Label3 = New System.Windows.Forms.Label()
        Me.tblBase.SuspendLayout()
        Me.tlpSearch.SuspendLayout()
        Me.pnlMap.SuspendLayout()
        CType(Me.MapSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MapFigure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MapRoute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MapBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AMVMap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Label3.Location = New System.Drawing.Point(435, 0)
        Label3.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Label3.Name = "Label3"
        Label3.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Label3.Size = New System.Drawing.Size(23, 24)
        Label3.TabIndex = 4
        Label3.Text = "km"
        Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'btnAddMinutes
        '
        Me.btnAddMinutes.BackgroundImage = CType(resources.GetObject("btnAddMinutes.BackgroundImage"), System.Drawing.Image)
        Me.btnAddMinutes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAddMinutes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddMinutes.Location = New System.Drawing.Point(546, 0)
        Me.btnAddMinutes.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAddMinutes.Name = "btnAddMinutes"
        Me.btnAddMinutes.Size = New System.Drawing.Size(24, 24)
        Me.btnAddMinutes.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnAddMinutes, "配送の所要時間を、荷届予定時間に加算します。")
        Me.btnAddMinutes.UseVisualStyleBackColor = True
        '
        'chkUseTollway
        '
        Me.chkUseTollway.AutoSize = True
        Me.chkUseTollway.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkUseTollway.Location = New System.Drawing.Point(312, 2)
        Me.chkUseTollway.Margin = New System.Windows.Forms.Padding(10, 2, 0, 0)
        Me.chkUseTollway.Name = "chkUseTollway"
        Me.chkUseTollway.Size = New System.Drawing.Size(80, 22)
        Me.chkUseTollway.TabIndex = 2
        Me.chkUseTollway.Text = "高速使用"
        Me.chkUseTollway.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkUseTollway, "高速道路の使用有無を設定します。")
        Me.chkUseTollway.UseVisualStyleBackColor = True
        '
        'cboCalcMethod
        '
        Me.cboCalcMethod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCalcMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalcMethod.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboCalcMethod.FormattingEnabled = True
        Me.cboCalcMethod.Items.AddRange(New Object() {"時間優先", "距離優先"})
        Me.cboCalcMethod.Location = New System.Drawing.Point(4, 1)
        Me.cboCalcMethod.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.cboCalcMethod.Name = "cboCalcMethod"
        Me.cboCalcMethod.Size = New System.Drawing.Size(80, 21)
        Me.cboCalcMethod.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cboCalcMethod, "経路検索を時間優先か距離優先にするか設定します。")
        '
        'chkSearchDisplayedAddressNumber
        '
        Me.chkSearchDisplayedAddressNumber.AutoSize = True
        Me.chkSearchDisplayedAddressNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSearchDisplayedAddressNumber.Location = New System.Drawing.Point(152, 2)
        Me.chkSearchDisplayedAddressNumber.Margin = New System.Windows.Forms.Padding(4, 2, 0, 0)
        Me.chkSearchDisplayedAddressNumber.Name = "chkSearchDisplayedAddressNumber"
        Me.chkSearchDisplayedAddressNumber.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.chkSearchDisplayedAddressNumber.Size = New System.Drawing.Size(150, 22)
        Me.chkSearchDisplayedAddressNumber.TabIndex = 1
        Me.chkSearchDisplayedAddressNumber.Text = "住居番号(号)まで検索"
        Me.ToolTip1.SetToolTip(Me.chkSearchDisplayedAddressNumber, "このオプションを使用しない場合、地図上では番地までの検索になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "一方通行等により出発地もしくは目的地周辺" &
        "で複雑な経路になるのを避けたい場合、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このオプションのチェックを外してください。")
        Me.chkSearchDisplayedAddressNumber.UseVisualStyleBackColor = True
        Me.chkSearchDisplayedAddressNumber.Visible = False
        '
        'lblVICS
        '
        Me.lblVICS.AutoSize = True
        Me.lblVICS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVICS.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVICS.ForeColor = System.Drawing.Color.Red
        Me.lblVICS.Location = New System.Drawing.Point(84, 0)
        Me.lblVICS.Margin = New System.Windows.Forms.Padding(0)
        Me.lblVICS.Name = "lblVICS"
        Me.lblVICS.Padding = New System.Windows.Forms.Padding(6, 2, 0, 0)
        Me.lblVICS.Size = New System.Drawing.Size(64, 24)
        Me.lblVICS.TabIndex = 9
        Me.lblVICS.Text = "VICS"
        Me.lblVICS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblVICS, "VICS は有効です。現在時刻で VICS 情報による経路検索を行います。")
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 1
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Controls.Add(Me.tlpSearch, 0, 2)
        Me.tblBase.Controls.Add(Me.pnlMap, 0, 0)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 4
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.Size = New System.Drawing.Size(630, 368)
        Me.tblBase.TabIndex = 0
        '
        'tlpSearch
        '
        Me.tlpSearch.ColumnCount = 15
        Me.tblBase.SetColumnSpan(Me.tlpSearch, 2)
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpSearch.Controls.Add(Me.txtMinutes, 7, 0)
        Me.tlpSearch.Controls.Add(Me.numDistance, 5, 0)
        Me.tlpSearch.Controls.Add(Label3, 6, 0)
        Me.tlpSearch.Controls.Add(Me.btnAddMinutes, 9, 0)
        Me.tlpSearch.Controls.Add(Me.btnZoom, 11, 0)
        Me.tlpSearch.Controls.Add(Me.btnRecompute, 13, 0)
        Me.tlpSearch.Controls.Add(Me.chkUseTollway, 4, 0)
        Me.tlpSearch.Controls.Add(Me.cboCalcMethod, 1, 0)
        Me.tlpSearch.Controls.Add(Me.chkSearchDisplayedAddressNumber, 3, 0)
        Me.tlpSearch.Controls.Add(Me.lblVICS, 2, 0)
        Me.tlpSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSearch.Location = New System.Drawing.Point(0, 340)
        Me.tlpSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSearch.Name = "tlpSearch"
        Me.tlpSearch.RowCount = 1
        Me.tlpSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSearch.Size = New System.Drawing.Size(630, 24)
        Me.tlpSearch.TabIndex = 0
        '
        'pnlMap
        '
        Me.pnlMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMap.Controls.Add(Me.MapSearch)
        Me.pnlMap.Controls.Add(Me.MapFigure)
        Me.pnlMap.Controls.Add(Me.MapRoute)
        Me.pnlMap.Controls.Add(Me.MapBar)
        Me.pnlMap.Controls.Add(Me.AMVMap)
        Me.pnlMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMap.Location = New System.Drawing.Point(0, 0)
        Me.pnlMap.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlMap.Name = "pnlMap"
        Me.pnlMap.Size = New System.Drawing.Size(630, 336)
        Me.pnlMap.TabIndex = 0
        '
        'MapSearch
        '
        Me.MapSearch.Enabled = True
        Me.MapSearch.Location = New System.Drawing.Point(87, 287)
        Me.MapSearch.Name = "MapSearch"
        Me.MapSearch.OcxState = CType(resources.GetObject("MapSearch.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MapSearch.Size = New System.Drawing.Size(32, 32)
        Me.MapSearch.TabIndex = 4
        '
        'MapFigure
        '
        Me.MapFigure.Enabled = True
        Me.MapFigure.Location = New System.Drawing.Point(49, 287)
        Me.MapFigure.Name = "MapFigure"
        Me.MapFigure.OcxState = CType(resources.GetObject("MapFigure.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MapFigure.Size = New System.Drawing.Size(32, 32)
        Me.MapFigure.TabIndex = 3
        '
        'MapRoute
        '
        Me.MapRoute.Enabled = True
        Me.MapRoute.Location = New System.Drawing.Point(11, 287)
        Me.MapRoute.Name = "MapRoute"
        Me.MapRoute.OcxState = CType(resources.GetObject("MapRoute.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MapRoute.Size = New System.Drawing.Size(32, 32)
        Me.MapRoute.TabIndex = 2
        '
        'MapBar
        '
        Me.MapBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MapBar.Enabled = True
        Me.MapBar.Location = New System.Drawing.Point(569, 33)
        Me.MapBar.Name = "MapBar"
        Me.MapBar.OcxState = CType(resources.GetObject("MapBar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MapBar.Size = New System.Drawing.Size(41, 207)
        Me.MapBar.TabIndex = 1
        '
        'AMVMap
        '
        Me.AMVMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AMVMap.Enabled = True
        Me.AMVMap.Location = New System.Drawing.Point(0, 0)
        Me.AMVMap.Margin = New System.Windows.Forms.Padding(0)
        Me.AMVMap.Name = "AMVMap"
        Me.AMVMap.OcxState = CType(resources.GetObject("AMVMap.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AMVMap.Size = New System.Drawing.Size(626, 332)
        Me.AMVMap.TabIndex = 0
        '
        'txtMinutes
        '
        Me.txtMinutes.AlternateText.DisplayNull.ForeColor = System.Drawing.Color.DarkGray
        Me.txtMinutes.AlternateText.DisplayNull.Text = "所用時間表示"
        Me.txtMinutes.AlternateText.Null.ForeColor = System.Drawing.Color.DarkGray
        Me.txtMinutes.AlternateText.Null.Text = "所用時間表示"
        Me.txtMinutes.BackColor = System.Drawing.Color.AliceBlue
        Me.txtMinutes.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMinutes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMinutes.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMinutes.EllipsisString = "..."
        Me.txtMinutes.FieldName = Nothing
        Me.txtMinutes.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtMinutes.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMinutes.HighlightText = True
        Me.txtMinutes.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMinutes.Location = New System.Drawing.Point(458, 0)
        Me.txtMinutes.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMinutes.Name = "txtMinutes"
        Me.txtMinutes.Padding = New System.Windows.Forms.Padding(4, 1, 1, 1)
        Me.txtMinutes.ReadOnly = True
        Me.txtMinutes.Size = New System.Drawing.Size(84, 24)
        Me.txtMinutes.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtMinutes, "配送にかかる時間を表示します。")
        '
        'numDistance
        '
        Me.numDistance.BackColor = System.Drawing.Color.AliceBlue
        Me.numDistance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numDistance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numDistance.ErrorString = Nothing
        Me.numDistance.FieldName = Nothing
        Me.numDistance.Fields.IntegerPart.MaxDigits = 12
        Me.numDistance.Fields.IntegerPart.MinDigits = 1
        Me.numDistance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numDistance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numDistance.HighlightText = True
        Me.numDistance.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numDistance.Location = New System.Drawing.Point(392, 1)
        Me.numDistance.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.numDistance.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numDistance.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numDistance.Name = "numDistance"
        Me.numDistance.PopUpCalculator.AllowPopUp = False
        Me.numDistance.ReadOnly = True
        Me.numDistance.Size = New System.Drawing.Size(40, 22)
        Me.numDistance.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.numDistance, "配送にかかる距離を表示します。")
        '
        'btnZoom
        '
        Me.btnZoom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZoom.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnZoom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnZoom.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnZoom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnZoom.Image = CType(resources.GetObject("btnZoom.Image"), System.Drawing.Image)
        Me.btnZoom.Location = New System.Drawing.Point(574, 0)
        Me.btnZoom.Margin = New System.Windows.Forms.Padding(0)
        Me.btnZoom.Name = "btnZoom"
        Me.btnZoom.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnZoom, "ズームを有効にします。")
        Me.btnZoom.UseVisualStyleBackColor = False
        '
        'btnRecompute
        '
        Me.btnRecompute.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRecompute.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRecompute.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnRecompute.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRecompute.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRecompute.ForeColor = System.Drawing.Color.Green
        Me.btnRecompute.Location = New System.Drawing.Point(602, 0)
        Me.btnRecompute.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRecompute.Name = "btnRecompute"
        Me.btnRecompute.Size = New System.Drawing.Size(24, 24)
        Me.btnRecompute.TabIndex = 8
        Me.btnRecompute.Text = "再"
        Me.ToolTip1.SetToolTip(Me.btnRecompute, "配送ルートの再検索を行います。")
        Me.btnRecompute.UseVisualStyleBackColor = False
        '
        'MapControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tblBase)
        Me.Name = "MapControl"
        Me.Size = New System.Drawing.Size(630, 368)
        Me.tblBase.ResumeLayout(False)
        Me.tlpSearch.ResumeLayout(False)
        Me.tlpSearch.PerformLayout()
        Me.pnlMap.ResumeLayout(False)
        CType(Me.MapSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MapFigure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MapRoute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MapBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AMVMap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDistance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents pnlMap As System.Windows.Forms.Panel
    Private WithEvents tlpSearch As System.Windows.Forms.TableLayoutPanel
    Private WithEvents txtMinutes As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents btnZoom As Belmeren.Tools.Controls2.ExButton
    Private WithEvents btnRecompute As Belmeren.Tools.Controls2.ExButton
    Private WithEvents numDistance As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents AMVMap As AxAMV20Lib.AxAMV20
    Private WithEvents MapBar As AxAMV20Lib.AxAMSBar
    Private WithEvents MapRoute As AxAMRTV20Lib.AxAMRTV20
    Private WithEvents MapFigure As AxAMFIGV20Lib.AxAMFIGV20
    Private WithEvents MapSearch As AxAMSRCHV20Lib.AxAMSRCHV20
    Private WithEvents btnAddMinutes As System.Windows.Forms.Button
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents chkUseTollway As System.Windows.Forms.CheckBox
    Private WithEvents cboCalcMethod As System.Windows.Forms.ComboBox
    Private WithEvents chkSearchDisplayedAddressNumber As System.Windows.Forms.CheckBox
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Private WithEvents lblVICS As System.Windows.Forms.CheckBox

End Class
