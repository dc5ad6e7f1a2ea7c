<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseMasterEditForm
    Inherits Belmeren.dss.Business.BaseMasterForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナに必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナに必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cbtnClear = New System.Windows.Forms.Button()
        Me.cbtnRegist = New System.Windows.Forms.Button()
        Me.cbtnClose = New System.Windows.Forms.Button()
        Me.cbtnDelete = New System.Windows.Forms.Button()
        Me.ctxtUpdOpe = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblUpdOpe = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtRegOpe = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblRegOpe = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtUpdDate = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblUpdDate = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.ctxtRegDate = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.clblRegDate = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtUpdOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtRegOpe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtUpdDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctxtRegDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.Size = New System.Drawing.Size(794, 82)
        '
        'cbtnClear
        '
        Me.cbtnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnClear.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cbtnClear.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClear.Location = New System.Drawing.Point(481, 528)
        Me.cbtnClear.Name = "cbtnClear"
        Me.cbtnClear.Size = New System.Drawing.Size(97, 30)
        Me.cbtnClear.TabIndex = 8
        Me.cbtnClear.Text = "クリア(Esc)"
        Me.cbtnClear.UseVisualStyleBackColor = True
        '
        'cbtnRegist
        '
        Me.cbtnRegist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnRegist.BackColor = System.Drawing.Color.LightCyan
        Me.cbtnRegist.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnRegist.ForeColor = System.Drawing.Color.Navy
        Me.cbtnRegist.Location = New System.Drawing.Point(584, 528)
        Me.cbtnRegist.Name = "cbtnRegist"
        Me.cbtnRegist.Size = New System.Drawing.Size(97, 30)
        Me.cbtnRegist.TabIndex = 7
        Me.cbtnRegist.Text = "登録(F5)"
        Me.cbtnRegist.UseVisualStyleBackColor = False
        '
        'cbtnClose
        '
        Me.cbtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnClose.BackColor = System.Drawing.Color.MistyRose
        Me.cbtnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.cbtnClose.Location = New System.Drawing.Point(687, 528)
        Me.cbtnClose.Name = "cbtnClose"
        Me.cbtnClose.Size = New System.Drawing.Size(97, 30)
        Me.cbtnClose.TabIndex = 6
        Me.cbtnClose.Text = "閉じる(F12)"
        Me.cbtnClose.UseVisualStyleBackColor = False
        '
        'cbtnDelete
        '
        Me.cbtnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnDelete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnDelete.ForeColor = System.Drawing.Color.Red
        Me.cbtnDelete.Location = New System.Drawing.Point(10, 528)
        Me.cbtnDelete.Name = "cbtnDelete"
        Me.cbtnDelete.Size = New System.Drawing.Size(97, 30)
        Me.cbtnDelete.TabIndex = 9
        Me.cbtnDelete.Text = "削　除"
        Me.cbtnDelete.UseVisualStyleBackColor = True
        '
        'ctxtUpdOpe
        '
        Me.ctxtUpdOpe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctxtUpdOpe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdOpe.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtUpdOpe.DisabledBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdOpe.DropDown.AllowDrop = False
        Me.ctxtUpdOpe.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtUpdOpe.EllipsisString = "..."
        Me.ctxtUpdOpe.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.RelateMaster
        Me.ctxtUpdOpe.FieldName = Nothing
        Me.ctxtUpdOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.ctxtUpdOpe.FocusBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdOpe.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtUpdOpe.HighlightText = True
        Me.ctxtUpdOpe.Location = New System.Drawing.Point(643, 500)
        Me.ctxtUpdOpe.Name = "ctxtUpdOpe"
        Me.ctxtUpdOpe.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.ctxtUpdOpe.ReadOnly = True
        Me.ctxtUpdOpe.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdOpe.Size = New System.Drawing.Size(140, 20)
        Me.ctxtUpdOpe.TabIndex = 0
        Me.ctxtUpdOpe.TabStop = False
        Me.ctxtUpdOpe.Text = "xxxxxxxxxx"
        '
        'clblUpdOpe
        '
        Me.clblUpdOpe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clblUpdOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblUpdOpe.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblUpdOpe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblUpdOpe.Location = New System.Drawing.Point(594, 500)
        Me.clblUpdOpe.Name = "clblUpdOpe"
        Me.clblUpdOpe.Size = New System.Drawing.Size(48, 20)
        Me.clblUpdOpe.TabIndex = 0
        Me.clblUpdOpe.Text = "更新者"
        Me.clblUpdOpe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtRegOpe
        '
        Me.ctxtRegOpe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctxtRegOpe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegOpe.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtRegOpe.DisabledBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegOpe.DropDown.AllowDrop = False
        Me.ctxtRegOpe.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtRegOpe.EllipsisString = "..."
        Me.ctxtRegOpe.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.RelateMaster
        Me.ctxtRegOpe.FieldName = Nothing
        Me.ctxtRegOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.ctxtRegOpe.FocusBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegOpe.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtRegOpe.HighlightText = True
        Me.ctxtRegOpe.Location = New System.Drawing.Point(244, 500)
        Me.ctxtRegOpe.Name = "ctxtRegOpe"
        Me.ctxtRegOpe.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.ctxtRegOpe.ReadOnly = True
        Me.ctxtRegOpe.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegOpe.Size = New System.Drawing.Size(140, 20)
        Me.ctxtRegOpe.TabIndex = 0
        Me.ctxtRegOpe.TabStop = False
        Me.ctxtRegOpe.Text = "xxxxxxxxxx"
        '
        'clblRegOpe
        '
        Me.clblRegOpe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.clblRegOpe.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblRegOpe.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblRegOpe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblRegOpe.Location = New System.Drawing.Point(195, 500)
        Me.clblRegOpe.Name = "clblRegOpe"
        Me.clblRegOpe.Size = New System.Drawing.Size(48, 20)
        Me.clblRegOpe.TabIndex = 0
        Me.clblRegOpe.Text = "登録者"
        Me.clblRegOpe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtUpdDate
        '
        Me.ctxtUpdDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctxtUpdDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtUpdDate.DisabledBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdDate.DropDown.AllowDrop = False
        Me.ctxtUpdDate.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtUpdDate.EllipsisString = "..."
        Me.ctxtUpdDate.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.RelateMaster
        Me.ctxtUpdDate.FieldName = Nothing
        Me.ctxtUpdDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.ctxtUpdDate.FocusBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtUpdDate.HighlightText = True
        Me.ctxtUpdDate.Location = New System.Drawing.Point(471, 500)
        Me.ctxtUpdDate.Name = "ctxtUpdDate"
        Me.ctxtUpdDate.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.ctxtUpdDate.ReadOnly = True
        Me.ctxtUpdDate.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtUpdDate.Size = New System.Drawing.Size(119, 20)
        Me.ctxtUpdDate.TabIndex = 0
        Me.ctxtUpdDate.TabStop = False
        Me.ctxtUpdDate.Text = "yyyy/MM/dd HH:mm:ss"
        '
        'clblUpdDate
        '
        Me.clblUpdDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clblUpdDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblUpdDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblUpdDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblUpdDate.Location = New System.Drawing.Point(413, 500)
        Me.clblUpdDate.Name = "clblUpdDate"
        Me.clblUpdDate.Size = New System.Drawing.Size(57, 20)
        Me.clblUpdDate.TabIndex = 0
        Me.clblUpdDate.Text = "更新日時"
        Me.clblUpdDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctxtRegDate
        '
        Me.ctxtRegDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctxtRegDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.ctxtRegDate.DisabledBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegDate.DropDown.AllowDrop = False
        Me.ctxtRegDate.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.ctxtRegDate.EllipsisString = "..."
        Me.ctxtRegDate.FieldGroupType = Belmeren.Tools.Controls2.Common.GroupTypes.RelateMaster
        Me.ctxtRegDate.FieldName = Nothing
        Me.ctxtRegDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.ctxtRegDate.FocusBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ctxtRegDate.HighlightText = True
        Me.ctxtRegDate.Location = New System.Drawing.Point(69, 500)
        Me.ctxtRegDate.Name = "ctxtRegDate"
        Me.ctxtRegDate.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.ctxtRegDate.ReadOnly = True
        Me.ctxtRegDate.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxtRegDate.Size = New System.Drawing.Size(119, 20)
        Me.ctxtRegDate.TabIndex = 0
        Me.ctxtRegDate.TabStop = False
        Me.ctxtRegDate.Text = "yyyy/MM/dd HH:mm:ss"
        '
        'clblRegDate
        '
        Me.clblRegDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.clblRegDate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.clblRegDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.clblRegDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.clblRegDate.Location = New System.Drawing.Point(10, 500)
        Me.clblRegDate.Name = "clblRegDate"
        Me.clblRegDate.Size = New System.Drawing.Size(58, 20)
        Me.clblRegDate.TabIndex = 0
        Me.clblRegDate.Text = "登録日時"
        Me.clblRegDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BaseMasterFormTypeBB
        '
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.ctxtUpdOpe)
        Me.Controls.Add(Me.clblUpdOpe)
        Me.Controls.Add(Me.ctxtRegOpe)
        Me.Controls.Add(Me.clblRegOpe)
        Me.Controls.Add(Me.ctxtUpdDate)
        Me.Controls.Add(Me.clblUpdDate)
        Me.Controls.Add(Me.ctxtRegDate)
        Me.Controls.Add(Me.clblRegDate)
        Me.Controls.Add(Me.cbtnDelete)
        Me.Controls.Add(Me.cbtnClear)
        Me.Controls.Add(Me.cbtnRegist)
        Me.Controls.Add(Me.cbtnClose)
        Me.Name = "BaseMasterFormTypeBB"
        Me.ShowInTaskbar = False
        Me.Text = "CFMF0240"
        Me.Controls.SetChildIndex(Me.picLogo, 0)
        Me.Controls.SetChildIndex(Me.cbtnClose, 0)
        Me.Controls.SetChildIndex(Me.cbtnRegist, 0)
        Me.Controls.SetChildIndex(Me.cbtnClear, 0)
        Me.Controls.SetChildIndex(Me.cbtnDelete, 0)
        Me.Controls.SetChildIndex(Me.clblRegDate, 0)
        Me.Controls.SetChildIndex(Me.ctxtRegDate, 0)
        Me.Controls.SetChildIndex(Me.clblUpdDate, 0)
        Me.Controls.SetChildIndex(Me.ctxtUpdDate, 0)
        Me.Controls.SetChildIndex(Me.clblRegOpe, 0)
        Me.Controls.SetChildIndex(Me.ctxtRegOpe, 0)
        Me.Controls.SetChildIndex(Me.clblUpdOpe, 0)
        Me.Controls.SetChildIndex(Me.ctxtUpdOpe, 0)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtUpdOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtRegOpe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtUpdDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctxtRegDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents cbtnClear As System.Windows.Forms.Button
    Protected WithEvents cbtnRegist As System.Windows.Forms.Button
    Protected WithEvents cbtnDelete As System.Windows.Forms.Button
    Protected WithEvents ctxtUpdOpe As Belmeren.Tools.Controls2.ExGcTextBox
    Protected WithEvents clblUpdOpe As Belmeren.Tools.Controls2.ExLabel
    Protected WithEvents ctxtRegOpe As Belmeren.Tools.Controls2.ExGcTextBox
    Protected WithEvents clblRegOpe As Belmeren.Tools.Controls2.ExLabel
    Protected WithEvents ctxtUpdDate As Belmeren.Tools.Controls2.ExGcTextBox
    Protected WithEvents clblUpdDate As Belmeren.Tools.Controls2.ExLabel
    Protected WithEvents ctxtRegDate As Belmeren.Tools.Controls2.ExGcTextBox
    Protected WithEvents clblRegDate As Belmeren.Tools.Controls2.ExLabel
    Protected WithEvents cbtnClose As System.Windows.Forms.Button
End Class
