<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectControl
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
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.chkReceipt = New System.Windows.Forms.CheckBox
        Me.chkClient = New System.Windows.Forms.CheckBox
        Me.chkStopAt = New System.Windows.Forms.CheckBox
        Me.chkDeliver = New System.Windows.Forms.CheckBox
        Me.chkAccount = New System.Windows.Forms.CheckBox
        Me.tblBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 5
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblBase.Controls.Add(Me.chkReceipt, 0, 0)
        Me.tblBase.Controls.Add(Me.chkClient, 0, 0)
        Me.tblBase.Controls.Add(Me.chkStopAt, 3, 0)
        Me.tblBase.Controls.Add(Me.chkDeliver, 2, 0)
        Me.tblBase.Controls.Add(Me.chkAccount, 4, 0)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 1
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Size = New System.Drawing.Size(350, 20)
        Me.tblBase.TabIndex = 0
        '
        'chkReceipt
        '
        Me.chkReceipt.AutoSize = True
        Me.chkReceipt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkReceipt.Location = New System.Drawing.Point(78, 0)
        Me.chkReceipt.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.chkReceipt.Name = "chkReceipt"
        Me.chkReceipt.Size = New System.Drawing.Size(62, 20)
        Me.chkReceipt.TabIndex = 1
        Me.chkReceipt.Text = "荷受先"
        Me.chkReceipt.UseVisualStyleBackColor = True
        '
        'chkClient
        '
        Me.chkClient.AutoSize = True
        Me.chkClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkClient.Location = New System.Drawing.Point(7, 0)
        Me.chkClient.Margin = New System.Windows.Forms.Padding(7, 0, 0, 0)
        Me.chkClient.Name = "chkClient"
        Me.chkClient.Size = New System.Drawing.Size(63, 20)
        Me.chkClient.TabIndex = 0
        Me.chkClient.Text = "依頼主"
        Me.chkClient.UseVisualStyleBackColor = True
        '
        'chkStopAt
        '
        Me.chkStopAt.AutoSize = True
        Me.chkStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkStopAt.Location = New System.Drawing.Point(218, 0)
        Me.chkStopAt.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.chkStopAt.Name = "chkStopAt"
        Me.chkStopAt.Size = New System.Drawing.Size(62, 20)
        Me.chkStopAt.TabIndex = 3
        Me.chkStopAt.Text = "立寄先"
        Me.chkStopAt.UseVisualStyleBackColor = True
        '
        'chkDeliver
        '
        Me.chkDeliver.AutoSize = True
        Me.chkDeliver.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDeliver.Location = New System.Drawing.Point(148, 0)
        Me.chkDeliver.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.chkDeliver.Name = "chkDeliver"
        Me.chkDeliver.Size = New System.Drawing.Size(62, 20)
        Me.chkDeliver.TabIndex = 2
        Me.chkDeliver.Text = "荷届先"
        Me.chkDeliver.UseVisualStyleBackColor = True
        '
        'chkAccount
        '
        Me.chkAccount.AutoSize = True
        Me.chkAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAccount.Location = New System.Drawing.Point(288, 0)
        Me.chkAccount.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.chkAccount.Name = "chkAccount"
        Me.chkAccount.Size = New System.Drawing.Size(62, 20)
        Me.chkAccount.TabIndex = 4
        Me.chkAccount.Text = "請求先"
        Me.chkAccount.UseVisualStyleBackColor = True
        '
        'SelectControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.tblBase)
        Me.Name = "SelectControl"
        Me.Size = New System.Drawing.Size(350, 20)
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents chkClient As System.Windows.Forms.CheckBox
    Private WithEvents chkReceipt As System.Windows.Forms.CheckBox
    Private WithEvents chkDeliver As System.Windows.Forms.CheckBox
    Private WithEvents chkStopAt As System.Windows.Forms.CheckBox
    Private WithEvents chkAccount As System.Windows.Forms.CheckBox
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel

End Class
