<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseMasterSearchEditForm
	Inherits Belmeren.dss.Business.BaseMasterForm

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
		Me.components = New System.ComponentModel.Container
		Me.cbtnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
		Me.cbtnRegist = New Belmeren.Tools.Controls2.ExButton(Me.components)
		Me.cbtnClear = New Belmeren.Tools.Controls2.ExButton(Me.components)
		CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'picLogo
		'
		Me.picLogo.Size = New System.Drawing.Size(793, 82)
		'
		'cbtnClose
		'
		Me.cbtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cbtnClose.BackColor = System.Drawing.SystemColors.Control
		Me.cbtnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cbtnClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbtnClose.Location = New System.Drawing.Point(689, 541)
		Me.cbtnClose.Name = "cbtnClose"
		Me.cbtnClose.Size = New System.Drawing.Size(97, 25)
		Me.cbtnClose.TabIndex = 0
		Me.cbtnClose.Text = "閉じる(F12)"
		Me.cbtnClose.UseVisualStyleBackColor = True
		'
		'cbtnRegist
		'
		Me.cbtnRegist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cbtnRegist.BackColor = System.Drawing.SystemColors.Control
		Me.cbtnRegist.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cbtnRegist.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbtnRegist.Location = New System.Drawing.Point(586, 541)
		Me.cbtnRegist.Name = "cbtnRegist"
		Me.cbtnRegist.Size = New System.Drawing.Size(97, 25)
		Me.cbtnRegist.TabIndex = 0
		Me.cbtnRegist.Text = "登録(F5)"
		Me.cbtnRegist.UseVisualStyleBackColor = True
		'
		'cbtnClear
		'
		Me.cbtnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cbtnClear.BackColor = System.Drawing.SystemColors.Control
		Me.cbtnClear.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cbtnClear.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cbtnClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbtnClear.Location = New System.Drawing.Point(483, 541)
		Me.cbtnClear.Name = "cbtnClear"
		Me.cbtnClear.Size = New System.Drawing.Size(97, 25)
		Me.cbtnClear.TabIndex = 0
		Me.cbtnClear.Text = "クリア(Esc)"
		Me.cbtnClear.UseVisualStyleBackColor = True
		'
		'dssCFM02_frmBaseMasterTypeA
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
		Me.ClientSize = New System.Drawing.Size(793, 572)
		Me.Controls.Add(Me.cbtnClear)
		Me.Controls.Add(Me.cbtnRegist)
		Me.Controls.Add(Me.cbtnClose)
		Me.Name = "dssCFM02_frmBaseMasterTypeA"
		Me.Text = "CFMF0220"
		Me.Controls.SetChildIndex(Me.cbtnClose, 0)
		Me.Controls.SetChildIndex(Me.cbtnRegist, 0)
		Me.Controls.SetChildIndex(Me.cbtnClear, 0)
		Me.Controls.SetChildIndex(Me.picLogo, 0)
		CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents cbtnClear As Belmeren.Tools.Controls2.ExButton
	Public WithEvents cbtnClose As Belmeren.Tools.Controls2.ExButton
	Public WithEvents cbtnRegist As Belmeren.Tools.Controls2.ExButton

End Class
