<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseMasterSearchForm
    Inherits Belmeren.dss.Business.BaseMasterForm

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
        Me.cbtnClear = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtnDetail = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtnClose = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.cbtnNew = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.btnSearch = New Belmeren.Tools.Controls2.ExButton(Me.components)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.cbtnClear.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnClear.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtnClear.Location = New System.Drawing.Point(576, 139)
        Me.cbtnClear.Name = "cbtnClear"
        Me.cbtnClear.Size = New System.Drawing.Size(97, 30)
        Me.cbtnClear.TabIndex = 1
        Me.cbtnClear.Text = "クリア(Esc)"
        Me.cbtnClear.UseVisualStyleBackColor = False
        '
        'cbtnDetail
        '
        Me.cbtnDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnDetail.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnDetail.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnDetail.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtnDetail.Location = New System.Drawing.Point(584, 531)
        Me.cbtnDetail.Name = "cbtnDetail"
        Me.cbtnDetail.Size = New System.Drawing.Size(97, 30)
        Me.cbtnDetail.TabIndex = 3
        Me.cbtnDetail.Text = "詳細表示(F3)"
        Me.cbtnDetail.UseVisualStyleBackColor = False
        '
        'cbtnClose
        '
        Me.cbtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbtnClose.BackColor = System.Drawing.Color.MistyRose
        Me.cbtnClose.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnClose.ForeColor = System.Drawing.Color.DarkRed
        Me.cbtnClose.Location = New System.Drawing.Point(687, 531)
        Me.cbtnClose.Name = "cbtnClose"
        Me.cbtnClose.Size = New System.Drawing.Size(97, 30)
        Me.cbtnClose.TabIndex = 4
        Me.cbtnClose.Text = "閉じる(F12)"
        Me.cbtnClose.UseVisualStyleBackColor = False
        '
        'cbtnNew
        '
        Me.cbtnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbtnNew.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbtnNew.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.cbtnNew.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbtnNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbtnNew.Location = New System.Drawing.Point(8, 531)
        Me.cbtnNew.Name = "cbtnNew"
        Me.cbtnNew.Size = New System.Drawing.Size(97, 30)
        Me.cbtnNew.TabIndex = 2
        Me.cbtnNew.Text = "新規登録(F1)"
        Me.cbtnNew.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSearch.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.Location = New System.Drawing.Point(576, 108)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(97, 30)
        Me.btnSearch.TabIndex = 0
        Me.btnSearch.Text = "検索(F4)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'BaseFormMasterTypeBA
        '
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.cbtnNew)
        Me.Controls.Add(Me.cbtnDetail)
        Me.Controls.Add(Me.cbtnClose)
        Me.Controls.Add(Me.cbtnClear)
        Me.Name = "BaseFormMasterTypeBA"
        Me.Text = "CFMF0230"
        Me.Controls.SetChildIndex(Me.cbtnClear, 0)
        Me.Controls.SetChildIndex(Me.cbtnClose, 0)
        Me.Controls.SetChildIndex(Me.cbtnDetail, 0)
        Me.Controls.SetChildIndex(Me.picLogo, 0)
        Me.Controls.SetChildIndex(Me.cbtnNew, 0)
        Me.Controls.SetChildIndex(Me.btnSearch, 0)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ' 検索処理
    Public WithEvents btnSearch As Belmeren.Tools.Controls2.ExButton
    ' クリアボタン
    Public WithEvents cbtnClear As Belmeren.Tools.Controls2.ExButton
    ' 詳細
    Public WithEvents cbtnDetail As Belmeren.Tools.Controls2.ExButton
    ' 閉じる
    Public WithEvents cbtnClose As Belmeren.Tools.Controls2.ExButton
    ' 新規作成
    Public WithEvents cbtnNew As Belmeren.Tools.Controls2.ExButton
End Class
