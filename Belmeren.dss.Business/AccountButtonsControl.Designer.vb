Imports Belmeren.Tools.Controls2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountButtonsControl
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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.tlpAccount = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDeliver = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.btnOther = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.btnReceipt = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.btnClient = New Belmeren.Tools.Controls2.ExRadioButton()
        Me.btnAccount = New Belmeren.Tools.Controls2.ExRadioButton()
        Dim lblSeikyu As System.Windows.Forms.Label
        lblSeikyu = New System.Windows.Forms.Label()
        Me.tlpAccount.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSeikyu
        '
        lblSeikyu.AutoSize = True
        lblSeikyu.Dock = System.Windows.Forms.DockStyle.Fill
        lblSeikyu.Location = New System.Drawing.Point(8, 0)
        lblSeikyu.Margin = New System.Windows.Forms.Padding(0)
        lblSeikyu.Name = "lblSeikyu"
        lblSeikyu.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        lblSeikyu.Size = New System.Drawing.Size(50, 30)
        lblSeikyu.TabIndex = 0
        lblSeikyu.Text = "請求先"
        lblSeikyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tlpAccount
        '
        Me.tlpAccount.BackColor = System.Drawing.Color.Transparent
        Me.tlpAccount.ColumnCount = 8
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpAccount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 187.0!))
        Me.tlpAccount.Controls.Add(Me.btnAccount, 5, 0)
        Me.tlpAccount.Controls.Add(Me.btnDeliver, 4, 0)
        Me.tlpAccount.Controls.Add(Me.btnOther, 6, 0)
        Me.tlpAccount.Controls.Add(Me.btnReceipt, 3, 0)
        Me.tlpAccount.Controls.Add(Me.btnClient, 2, 0)
        Me.tlpAccount.Controls.Add(lblSeikyu, 1, 0)
        Me.tlpAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAccount.Location = New System.Drawing.Point(0, 0)
        Me.tlpAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpAccount.Name = "tlpAccount"
        Me.tlpAccount.RowCount = 1
        Me.tlpAccount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAccount.Size = New System.Drawing.Size(617, 30)
        Me.tlpAccount.TabIndex = 1
        '
        'btnDeliver
        '
        Me.btnDeliver.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnDeliver.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDeliver.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDeliver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDeliver.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDeliver.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDeliver.Location = New System.Drawing.Point(198, 0)
        Me.btnDeliver.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDeliver.Name = "btnDeliver"
        Me.btnDeliver.Size = New System.Drawing.Size(70, 30)
        Me.btnDeliver.TabIndex = 3
        Me.btnDeliver.Text = "荷届先"
        Me.btnDeliver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDeliver.UseVisualStyleBackColor = False
        '
        'btnOther
        '
        Me.btnOther.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnOther.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOther.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOther.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOther.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOther.Location = New System.Drawing.Point(338, 0)
        Me.btnOther.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOther.Name = "btnOther"
        Me.btnOther.Size = New System.Drawing.Size(70, 30)
        Me.btnOther.TabIndex = 4
        Me.btnOther.Text = "その他"
        Me.btnOther.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnOther.UseVisualStyleBackColor = False
        '
        'btnReceipt
        '
        Me.btnReceipt.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnReceipt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReceipt.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnReceipt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReceipt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReceipt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReceipt.Location = New System.Drawing.Point(128, 0)
        Me.btnReceipt.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReceipt.Name = "btnReceipt"
        Me.btnReceipt.Size = New System.Drawing.Size(70, 30)
        Me.btnReceipt.TabIndex = 2
        Me.btnReceipt.Text = "荷受先"
        Me.btnReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnReceipt.UseVisualStyleBackColor = False
        '
        'btnClient
        '
        Me.btnClient.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnClient.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnClient.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClient.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClient.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnClient.Location = New System.Drawing.Point(58, 0)
        Me.btnClient.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClient.Name = "btnClient"
        Me.btnClient.Size = New System.Drawing.Size(70, 30)
        Me.btnClient.TabIndex = 1
        Me.btnClient.Text = "依頼主"
        Me.btnClient.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClient.UseVisualStyleBackColor = False
        '
        'btnAccount
        '
        Me.btnAccount.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnAccount.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAccount.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAccount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAccount.Location = New System.Drawing.Point(268, 0)
        Me.btnAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAccount.Name = "btnAccount"
        Me.btnAccount.Size = New System.Drawing.Size(70, 30)
        Me.btnAccount.TabIndex = 5
        Me.btnAccount.Text = "請求先"
        Me.btnAccount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAccount.UseVisualStyleBackColor = False
        '
        'AccountButtonsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tlpAccount)
        Me.Name = "AccountButtonsControl"
        Me.Size = New System.Drawing.Size(617, 30)
        Me.tlpAccount.ResumeLayout(False)
        Me.tlpAccount.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents tlpAccount As TableLayoutPanel
    Private WithEvents btnDeliver As ExRadioButton
    Private WithEvents btnOther As ExRadioButton
    Private WithEvents btnReceipt As ExRadioButton
    Private WithEvents btnClient As ExRadioButton
    Private WithEvents btnAccount As ExRadioButton
End Class
