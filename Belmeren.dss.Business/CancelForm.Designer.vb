<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CancelForm
    Inherits BaseDeliveryForm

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
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Me.lblSentence1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblSentence2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cbtnYes = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtnNo = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.clblCancelPrice = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.cnumCancelPrice = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        CType(Me.cnumCancelPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSentence1
        '
        Me.lblSentence1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSentence1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSentence1.Location = New System.Drawing.Point(0, 12)
        Me.lblSentence1.Name = "lblSentence1"
        Me.lblSentence1.Size = New System.Drawing.Size(255, 20)
        Me.lblSentence1.TabIndex = 0
        Me.lblSentence1.Text = "以下のキャンセル料が発生します。"
        Me.lblSentence1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSentence2
        '
        Me.lblSentence2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSentence2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSentence2.Location = New System.Drawing.Point(0, 77)
        Me.lblSentence2.Name = "lblSentence2"
        Me.lblSentence2.Size = New System.Drawing.Size(255, 20)
        Me.lblSentence2.TabIndex = 0
        Me.lblSentence2.Text = "よろしいですか?"
        Me.lblSentence2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbtnYes
        '
        Me.cbtnYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnYes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnYes.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnYes.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtnYes.Location = New System.Drawing.Point(24, 108)
        Me.cbtnYes.Name = "cbtnYes"
        Me.cbtnYes.Size = New System.Drawing.Size(93, 30)
        Me.cbtnYes.TabIndex = 1
        Me.cbtnYes.Text = "は　い"
        Me.cbtnYes.UseVisualStyleBackColor = False
        '
        'cbtnNo
        '
        Me.cbtnNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnNo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnNo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtnNo.Location = New System.Drawing.Point(139, 108)
        Me.cbtnNo.Name = "cbtnNo"
        Me.cbtnNo.Size = New System.Drawing.Size(93, 30)
        Me.cbtnNo.TabIndex = 2
        Me.cbtnNo.Text = "いいえ"
        Me.cbtnNo.UseVisualStyleBackColor = False
        '
        'clblCancelPrice
        '
        Me.clblCancelPrice.BackColor = System.Drawing.Color.WhiteSmoke
        Me.clblCancelPrice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblCancelPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblCancelPrice.Location = New System.Drawing.Point(157, 45)
        Me.clblCancelPrice.Name = "clblCancelPrice"
        Me.clblCancelPrice.Size = New System.Drawing.Size(20, 20)
        Me.clblCancelPrice.TabIndex = 0
        Me.clblCancelPrice.Text = "円"
        Me.clblCancelPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cnumCancelPrice
        '
        Me.cnumCancelPrice.AlternateText.DisplayNull.Text = "0"
        Me.cnumCancelPrice.AlternateText.Null.Text = "0"
        Me.cnumCancelPrice.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        Me.cnumCancelPrice.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.cnumCancelPrice.ErrorString = Nothing
        Me.cnumCancelPrice.FieldName = "キャンセル料金価格"
        Me.cnumCancelPrice.Fields.DecimalPart.MaxDigits = 0
        Me.cnumCancelPrice.Fields.IntegerPart.GroupSizes = New Integer(0) {}
        Me.cnumCancelPrice.Fields.IntegerPart.MaxDigits = 7
        Me.cnumCancelPrice.Fields.IntegerPart.MinDigits = 1
        Me.cnumCancelPrice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cnumCancelPrice.HighlightText = True
        Me.cnumCancelPrice.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cnumCancelPrice.Location = New System.Drawing.Point(90, 45)
        Me.cnumCancelPrice.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.cnumCancelPrice.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.cnumCancelPrice.Name = "cnumCancelPrice"
        Me.cnumCancelPrice.PopUpCalculator.AllowPopUp = False
        Me.cnumCancelPrice.Size = New System.Drawing.Size(64, 20)
        Me.cnumCancelPrice.TabIndex = 0
        Me.cnumCancelPrice.Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'CancelForm
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(254, 148)
        Me.Controls.Add(Me.clblCancelPrice)
        Me.Controls.Add(Me.cnumCancelPrice)
        Me.Controls.Add(Me.cbtnNo)
        Me.Controls.Add(Me.cbtnYes)
        Me.Controls.Add(Me.lblSentence2)
        Me.Controls.Add(Me.lblSentence1)
        Me.Name = "CancelForm"
        Me.Text = "キャンセル確認"
        CType(Me.cnumCancelPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents lblSentence1 As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents lblSentence2 As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents cbtnYes As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtnNo As Belmeren.Tools.Controls2.ExButton
    Private WithEvents clblCancelPrice As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents cnumCancelPrice As Belmeren.Tools.Controls2.ExGcNumber

End Class
