<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class ScheduleControl
    Inherits System.Windows.Forms.UserControl

    'UserControl は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container
        Dim Label3 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim DateYearDisplayField1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMonthDisplayField1 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateDayDisplayField1 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DateLiteralDisplayField3 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateHourDisplayField1 As GrapeCity.Win.Editors.Fields.DateHourDisplayField = New GrapeCity.Win.Editors.Fields.DateHourDisplayField
        Dim DateLiteralDisplayField4 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMinuteDisplayField1 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField
        Dim DateYearDisplayField2 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField5 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMonthDisplayField2 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField6 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateDayDisplayField2 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DateLiteralDisplayField10 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateHourDisplayField2 As GrapeCity.Win.Editors.Fields.DateHourDisplayField = New GrapeCity.Win.Editors.Fields.DateHourDisplayField
        Dim DateLiteralDisplayField11 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMinuteDisplayField2 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.lblYotei = New System.Windows.Forms.Label
        Me.lblKanryo = New System.Windows.Forms.Label
        Me.dateSchedule = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.dateFinish = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.lblReceive = New System.Windows.Forms.Label
        Me.btnMale = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.btnFemale = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.btnSign = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.btnSeal = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.txtReceive = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtMinutes = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.pnlTime = New System.Windows.Forms.Panel
        Me.lblRegular = New System.Windows.Forms.Label
        Me.numMin = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numHour = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.tableReserve = New System.Windows.Forms.TableLayoutPanel
        Me.cboReserve = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.lblReserve = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Me.tblBase.SuspendLayout()
        CType(Me.dateSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateFinish, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReceive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTime.SuspendLayout()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tableReserve.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(156, 5)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(17, 12)
        Label3.TabIndex = 4
        Label3.Text = "分"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(91, 5)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(17, 12)
        Label2.TabIndex = 2
        Label2.Text = "時"
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMinutes.Location = New System.Drawing.Point(262, 4)
        Me.lblMinutes.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(40, 22)
        Me.lblMinutes.TabIndex = 3
        Me.lblMinutes.Text = "分後"
        Me.lblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tblBase
        '
        Me.tblBase.BackColor = System.Drawing.Color.Transparent
        Me.tblBase.ColumnCount = 12
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Controls.Add(Me.lblYotei, 1, 1)
        Me.tblBase.Controls.Add(Me.lblKanryo, 1, 3)
        Me.tblBase.Controls.Add(Me.dateSchedule, 2, 1)
        Me.tblBase.Controls.Add(Me.dateFinish, 2, 3)
        Me.tblBase.Controls.Add(Me.lblReceive, 3, 3)
        Me.tblBase.Controls.Add(Me.lblMinutes, 5, 1)
        Me.tblBase.Controls.Add(Me.btnMale, 7, 3)
        Me.tblBase.Controls.Add(Me.btnFemale, 8, 3)
        Me.tblBase.Controls.Add(Me.btnSign, 9, 3)
        Me.tblBase.Controls.Add(Me.btnSeal, 10, 3)
        Me.tblBase.Controls.Add(Me.txtReceive, 4, 3)
        Me.tblBase.Controls.Add(Me.txtMinutes, 4, 1)
        Me.tblBase.Controls.Add(Me.pnlTime, 9, 1)
        Me.tblBase.Controls.Add(Me.tableReserve, 7, 1)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 5
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.Size = New System.Drawing.Size(614, 58)
        Me.tblBase.TabIndex = 0
        '
        'lblYotei
        '
        Me.lblYotei.AutoSize = True
        Me.lblYotei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYotei.Location = New System.Drawing.Point(8, 4)
        Me.lblYotei.Margin = New System.Windows.Forms.Padding(0)
        Me.lblYotei.Name = "lblYotei"
        Me.lblYotei.Size = New System.Drawing.Size(44, 22)
        Me.lblYotei.TabIndex = 0
        Me.lblYotei.Text = "引予定"
        Me.lblYotei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKanryo
        '
        Me.lblKanryo.AutoSize = True
        Me.lblKanryo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblKanryo.Location = New System.Drawing.Point(8, 30)
        Me.lblKanryo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblKanryo.Name = "lblKanryo"
        Me.lblKanryo.Size = New System.Drawing.Size(44, 22)
        Me.lblKanryo.TabIndex = 6
        Me.lblKanryo.Text = "引完了"
        Me.lblKanryo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dateSchedule
        '
        Me.dateSchedule.AlternateText.DisplayEmptyEra.Text = " "
        Me.dateSchedule.AlternateText.DisplayNull.Text = " "
        Me.dateSchedule.AlternateText.EmptyEra.Text = " "
        Me.dateSchedule.AlternateText.Null.Text = " "
        Me.dateSchedule.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.dateSchedule.DisabledBackColor = System.Drawing.Color.WhiteSmoke
        DateYearDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = "/"
        DateMonthDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = "/"
        DateDayDisplayField1.ShowLeadingZero = True
        DateHourDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField4.Text = ":"
        DateMinuteDisplayField1.ShowLeadingZero = True
        Me.dateSchedule.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2, DateDayDisplayField1, DateLiteralDisplayField3, DateHourDisplayField1, DateLiteralDisplayField4, DateMinuteDisplayField1})
        Me.dateSchedule.DisplayFormat = ""
        Me.dateSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dateSchedule.FieldName = ""
        Me.dateSchedule.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Generic
        Me.dateSchedule.FocusBackColor = System.Drawing.Color.Empty
        Me.dateSchedule.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dateSchedule.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.dateSchedule.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dateSchedule.Location = New System.Drawing.Point(52, 4)
        Me.dateSchedule.Margin = New System.Windows.Forms.Padding(0)
        Me.dateSchedule.Name = "dateSchedule"
        Me.dateSchedule.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.All
        Me.dateSchedule.Size = New System.Drawing.Size(130, 22)
        Me.dateSchedule.TabIndex = 1
        Me.dateSchedule.Value = New Date(2009, 3, 5, 0, 0, 0, 0)
        '
        'dateFinish
        '
        Me.dateFinish.AlternateText.DisplayEmptyEra.Text = " "
        Me.dateFinish.AlternateText.DisplayNull.Text = " "
        Me.dateFinish.AlternateText.EmptyEra.Text = " "
        Me.dateFinish.AlternateText.Null.Text = " "
        Me.dateFinish.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.dateFinish.DisabledBackColor = System.Drawing.Color.WhiteSmoke
        DateYearDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField5.Text = "/"
        DateMonthDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField6.Text = "/"
        DateDayDisplayField2.ShowLeadingZero = True
        DateHourDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField11.Text = ":"
        DateMinuteDisplayField2.ShowLeadingZero = True
        Me.dateFinish.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField2, DateLiteralDisplayField5, DateMonthDisplayField2, DateLiteralDisplayField6, DateDayDisplayField2, DateLiteralDisplayField10, DateHourDisplayField2, DateLiteralDisplayField11, DateMinuteDisplayField2})
        Me.dateFinish.DisplayFormat = ""
        Me.dateFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dateFinish.FieldName = Nothing
        Me.dateFinish.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Generic
        Me.dateFinish.FocusBackColor = System.Drawing.Color.Empty
        Me.dateFinish.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dateFinish.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.dateFinish.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dateFinish.Location = New System.Drawing.Point(52, 30)
        Me.dateFinish.Margin = New System.Windows.Forms.Padding(0)
        Me.dateFinish.Name = "dateFinish"
        Me.dateFinish.RecommendedValue = New Date(2009, 3, 5, 0, 0, 0, 0)
        Me.dateFinish.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.All
        Me.dateFinish.Size = New System.Drawing.Size(130, 22)
        Me.dateFinish.TabIndex = 7
        Me.dateFinish.Value = New Date(2009, 3, 5, 0, 0, 0, 0)
        '
        'lblReceive
        '
        Me.lblReceive.AutoSize = True
        Me.lblReceive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblReceive.Location = New System.Drawing.Point(185, 30)
        Me.lblReceive.Name = "lblReceive"
        Me.lblReceive.Size = New System.Drawing.Size(34, 22)
        Me.lblReceive.TabIndex = 8
        Me.lblReceive.Text = "氏名"
        Me.lblReceive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMale
        '
        Me.btnMale.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnMale.AutoEllipsis = True
        Me.btnMale.BackColor = System.Drawing.Color.AliceBlue
        Me.btnMale.Checked = True
        Me.btnMale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnMale.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMale.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMale.ForeColor = System.Drawing.SystemColors.Highlight
        Me.btnMale.Location = New System.Drawing.Point(306, 30)
        Me.btnMale.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMale.Name = "btnMale"
        Me.btnMale.Size = New System.Drawing.Size(55, 22)
        Me.btnMale.TabIndex = 10
        Me.btnMale.Text = "男"
        Me.btnMale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMale.UseVisualStyleBackColor = False
        '
        'btnFemale
        '
        Me.btnFemale.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnFemale.AutoEllipsis = True
        Me.btnFemale.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFemale.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnFemale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFemale.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFemale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFemale.Location = New System.Drawing.Point(361, 30)
        Me.btnFemale.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFemale.Name = "btnFemale"
        Me.btnFemale.Size = New System.Drawing.Size(55, 22)
        Me.btnFemale.TabIndex = 11
        Me.btnFemale.Text = "女"
        Me.btnFemale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnFemale.UseVisualStyleBackColor = False
        '
        'btnSign
        '
        Me.btnSign.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnSign.AutoEllipsis = True
        Me.btnSign.BackColor = System.Drawing.Color.AliceBlue
        Me.btnSign.Checked = True
        Me.btnSign.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnSign.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSign.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSign.ForeColor = System.Drawing.SystemColors.Highlight
        Me.btnSign.Location = New System.Drawing.Point(416, 30)
        Me.btnSign.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSign.Name = "btnSign"
        Me.btnSign.Size = New System.Drawing.Size(55, 22)
        Me.btnSign.TabIndex = 12
        Me.btnSign.Text = "サイン"
        Me.btnSign.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSign.UseVisualStyleBackColor = False
        '
        'btnSeal
        '
        Me.btnSeal.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnSeal.AutoEllipsis = True
        Me.btnSeal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSeal.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSeal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSeal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSeal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSeal.Location = New System.Drawing.Point(471, 30)
        Me.btnSeal.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSeal.Name = "btnSeal"
        Me.btnSeal.Size = New System.Drawing.Size(55, 22)
        Me.btnSeal.TabIndex = 13
        Me.btnSeal.Text = "ハンコ"
        Me.btnSeal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSeal.UseVisualStyleBackColor = False
        '
        'txtReceive
        '
        Me.tblBase.SetColumnSpan(Me.txtReceive, 2)
        Me.txtReceive.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtReceive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtReceive.DropDown.AllowDrop = False
        Me.txtReceive.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtReceive.EllipsisString = "..."
        Me.txtReceive.FieldName = Nothing
        Me.txtReceive.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Generic
        Me.txtReceive.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtReceive.HighlightText = True
        Me.txtReceive.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtReceive.Location = New System.Drawing.Point(222, 30)
        Me.txtReceive.Margin = New System.Windows.Forms.Padding(0)
        Me.txtReceive.Name = "txtReceive"
        Me.txtReceive.Size = New System.Drawing.Size(80, 22)
        Me.txtReceive.TabIndex = 9
        '
        'txtMinutes
        '
        Me.txtMinutes.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMinutes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMinutes.DropDown.AllowDrop = False
        Me.txtMinutes.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMinutes.EllipsisString = "..."
        Me.txtMinutes.FieldName = Nothing
        Me.txtMinutes.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Generic
        Me.txtMinutes.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMinutes.Format = "9"
        Me.txtMinutes.HighlightText = True
        Me.txtMinutes.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMinutes.Location = New System.Drawing.Point(222, 4)
        Me.txtMinutes.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMinutes.MaxLength = 5
        Me.txtMinutes.Name = "txtMinutes"
        Me.txtMinutes.Size = New System.Drawing.Size(40, 22)
        Me.txtMinutes.TabIndex = 2
        '
        'pnlTime
        '
        Me.tblBase.SetColumnSpan(Me.pnlTime, 3)
        Me.pnlTime.Controls.Add(Label3)
        Me.pnlTime.Controls.Add(Label2)
        Me.pnlTime.Controls.Add(Me.lblRegular)
        Me.pnlTime.Controls.Add(Me.numMin)
        Me.pnlTime.Controls.Add(Me.numHour)
        Me.pnlTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTime.Location = New System.Drawing.Point(416, 4)
        Me.pnlTime.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.Size = New System.Drawing.Size(198, 22)
        Me.pnlTime.TabIndex = 5
        '
        'lblRegular
        '
        Me.lblRegular.AutoSize = True
        Me.lblRegular.Location = New System.Drawing.Point(5, 5)
        Me.lblRegular.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRegular.Name = "lblRegular"
        Me.lblRegular.Size = New System.Drawing.Size(41, 12)
        Me.lblRegular.TabIndex = 0
        Me.lblRegular.Text = "引予定"
        '
        'numMin
        '
        Me.numMin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numMin.ErrorString = Nothing
        Me.numMin.FieldName = Nothing
        Me.numMin.Fields.IntegerPart.MaxDigits = 12
        Me.numMin.Fields.IntegerPart.MinDigits = 1
        Me.numMin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Generic
        Me.numMin.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numMin.HighlightText = True
        Me.numMin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numMin.Location = New System.Drawing.Point(116, 0)
        Me.numMin.Margin = New System.Windows.Forms.Padding(0)
        Me.numMin.MaxValue = New Decimal(New Integer() {59, 0, 0, 0})
        Me.numMin.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numMin.Name = "numMin"
        Me.numMin.PopUpCalculator.AllowPopUp = False
        Me.numMin.Size = New System.Drawing.Size(35, 22)
        Me.numMin.TabIndex = 3
        '
        'numHour
        '
        Me.numHour.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numHour.ErrorString = Nothing
        Me.numHour.FieldName = Nothing
        Me.numHour.Fields.IntegerPart.MaxDigits = 12
        Me.numHour.Fields.IntegerPart.MinDigits = 1
        Me.numHour.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Generic
        Me.numHour.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numHour.HighlightText = True
        Me.numHour.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numHour.Location = New System.Drawing.Point(52, 0)
        Me.numHour.Margin = New System.Windows.Forms.Padding(0)
        Me.numHour.MaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numHour.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numHour.Name = "numHour"
        Me.numHour.PopUpCalculator.AllowPopUp = False
        Me.numHour.Size = New System.Drawing.Size(34, 22)
        Me.numHour.TabIndex = 1
        '
        'tableReserve
        '
        Me.tableReserve.ColumnCount = 2
        Me.tblBase.SetColumnSpan(Me.tableReserve, 2)
        Me.tableReserve.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tableReserve.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableReserve.Controls.Add(Me.cboReserve, 1, 0)
        Me.tableReserve.Controls.Add(Me.lblReserve, 0, 0)
        Me.tableReserve.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableReserve.Location = New System.Drawing.Point(306, 4)
        Me.tableReserve.Margin = New System.Windows.Forms.Padding(0)
        Me.tableReserve.Name = "tableReserve"
        Me.tableReserve.RowCount = 1
        Me.tableReserve.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableReserve.Size = New System.Drawing.Size(110, 22)
        Me.tableReserve.TabIndex = 4
        '
        'cboReserve
        '
        Me.cboReserve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReserve.FieldName = Nothing
        Me.cboReserve.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Generic
        Me.cboReserve.ItemID = CType(Nothing, Integer?)
        Me.cboReserve.Location = New System.Drawing.Point(36, 0)
        Me.cboReserve.Margin = New System.Windows.Forms.Padding(0)
        Me.cboReserve.MaxDropDownItems = 25
        Me.cboReserve.Name = "cboReserve"
        Me.cboReserve.Size = New System.Drawing.Size(74, 20)
        Me.cboReserve.TabIndex = 1
        '
        'lblReserve
        '
        Me.lblReserve.AutoSize = True
        Me.lblReserve.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblReserve.Location = New System.Drawing.Point(3, 0)
        Me.lblReserve.Name = "lblReserve"
        Me.lblReserve.Size = New System.Drawing.Size(30, 22)
        Me.lblReserve.TabIndex = 0
        Me.lblReserve.Text = "指定"
        Me.lblReserve.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScheduleControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tblBase)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ScheduleControl"
        Me.Size = New System.Drawing.Size(614, 58)
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        CType(Me.dateSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateFinish, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReceive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTime.ResumeLayout(False)
        Me.pnlTime.PerformLayout()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tableReserve.ResumeLayout(False)
        Me.tableReserve.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents lblYotei As System.Windows.Forms.Label
    Private WithEvents lblKanryo As System.Windows.Forms.Label
    Private WithEvents dateSchedule As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents dateFinish As Belmeren.Tools.Controls2.ExGcDate
    Private WithEvents btnMale As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents btnFemale As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents btnSign As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents btnSeal As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents txtReceive As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents txtMinutes As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents lblReceive As System.Windows.Forms.Label
    Private WithEvents lblMinutes As System.Windows.Forms.Label
    Private WithEvents pnlTime As System.Windows.Forms.Panel
    Private WithEvents lblRegular As System.Windows.Forms.Label
    Private WithEvents numMin As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numHour As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents tableReserve As System.Windows.Forms.TableLayoutPanel
    Private WithEvents cboReserve As Belmeren.dss.Business.BizComboBox
    Private WithEvents lblReserve As System.Windows.Forms.Label

End Class
