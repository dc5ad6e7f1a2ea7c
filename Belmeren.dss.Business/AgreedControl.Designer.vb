<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AgreedControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Me.lblHyokagaku = New System.Windows.Forms.Label()
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tblHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblNote = New System.Windows.Forms.Label()
        Me.numAgreed = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.tblBase.SuspendLayout()
        Me.tblHeader.SuspendLayout()
        CType(Me.numAgreed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHyokagaku
        '
        Me.lblHyokagaku.AutoSize = True
        Me.lblHyokagaku.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHyokagaku.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHyokagaku.Location = New System.Drawing.Point(8, 0)
        Me.lblHyokagaku.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHyokagaku.Name = "lblHyokagaku"
        Me.lblHyokagaku.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblHyokagaku.Size = New System.Drawing.Size(80, 22)
        Me.lblHyokagaku.TabIndex = 6
        Me.lblHyokagaku.Text = "下払金額"
        Me.lblHyokagaku.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 1
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Controls.Add(Me.tblHeader, 0, 1)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 3
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblBase.Size = New System.Drawing.Size(640, 56)
        Me.tblBase.TabIndex = 0
        '
        'tblHeader
        '
        Me.tblHeader.ColumnCount = 4
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tblHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblHeader.Controls.Add(Me.numAgreed, 2, 0)
        Me.tblHeader.Controls.Add(Me.lblHyokagaku, 1, 0)
        Me.tblHeader.Controls.Add(Me.lblNote, 3, 0)
        Me.tblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblHeader.Location = New System.Drawing.Point(0, 17)
        Me.tblHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tblHeader.Name = "tblHeader"
        Me.tblHeader.RowCount = 1
        Me.tblHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblHeader.Size = New System.Drawing.Size(640, 22)
        Me.tblHeader.TabIndex = 0
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'lblNote
        '
        Me.lblNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(211, 0)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblNote.Size = New System.Drawing.Size(426, 22)
        Me.lblNote.TabIndex = 8
        Me.lblNote.Text = "求車中伝票の金額は変更できません。配車画面→「求車」で更新下さい"
        Me.lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numAgreed
        '
        '
        '
        '
        Me.numAgreed.AbsolutePaint.BorderRectangleStyle.MemberPathWithCategory = "BorderRectangleStyle"
        Me.numAgreed.AbsolutePaint.BorderStyle.MemberPathWithCategory = "BorderStyle"
        Me.numAgreed.AbsolutePaint.ControlStyle.MemberPathWithCategory = "ControlStyle"
        Me.numAgreed.AbsolutePaint.FieldStyles.MemberPathWithCategory = "FieldStyles.$COLLECTION"
        Me.numAgreed.AbsolutePaint.SeparatorLineColor.MemberPathWithCategory = "SeparatorLineColor"
        Me.numAgreed.AbsolutePaint.SingleBorderColor.MemberPathWithCategory = "SingleBorderColor"
        Me.numAgreed.BackColor = System.Drawing.Color.AliceBlue
        Me.numAgreed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numAgreed.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numAgreed.ContextMenu = Nothing
        Me.numAgreed.ContextMenuStrip = Nothing
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        Me.numAgreed.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.numAgreed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numAgreed.DropDown.AllowDrop = False
        Me.numAgreed.ErrorString = Nothing
        Me.numAgreed.FieldName = Nothing
        Me.numAgreed.Fields.DecimalPart.MaxDigits = 0
        Me.numAgreed.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAgreed.Fields.IntegerPart.MaxDigits = 9
        Me.numAgreed.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.Money
        Me.numAgreed.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAgreed.HighlightText = True
        Me.numAgreed.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numAgreed.Location = New System.Drawing.Point(88, 0)
        Me.numAgreed.Margin = New System.Windows.Forms.Padding(0)
        Me.numAgreed.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numAgreed.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numAgreed.Name = "numAgreed"
        Me.numAgreed.Padding = New System.Windows.Forms.Padding(1, 1, 2, 1)
        Me.numAgreed.PopUpCalculator.AllowPopUp = False
        Me.numAgreed.ReadOnly = True
        Me.numAgreed.SingleBorderColor = System.Drawing.Color.RoyalBlue
        Me.numAgreed.Size = New System.Drawing.Size(120, 22)
        Me.numAgreed.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.numAgreed, "下払額")
        '
        'AgreedControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.tblBase)
        Me.Name = "AgreedControl"
        Me.Size = New System.Drawing.Size(640, 56)
        Me.tblBase.ResumeLayout(False)
        Me.tblHeader.ResumeLayout(False)
        Me.tblHeader.PerformLayout()
        CType(Me.numAgreed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents numAgreed As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents lblHyokagaku As System.Windows.Forms.Label
    Private WithEvents tblHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblNote As Label
End Class
