''' <summary>
''' Shows a table of customers in a grid and lets the user either pick one or choose to go on as a
''' new customer. Confirming runs through KeyF11, which checks that a row is current, stores that
''' row's customer_id in CustomerId, and closes with OK. Confirming can come from F11, the confirm
''' button or a double-click on cell content. The new button (F10) also closes with OK but leaves
''' CustomerId at zero, and F12 closes with Cancel. The button handlers are attached in OnLoad,
''' after the base form has loaded.
''' </summary>
Public NotInheritable Class CustomerDuplicateForm
    Inherits Forms2.BaseForm


    Public Sub New(ByVal table As DataTable)

        ' この呼び出しは、Windows フォーム デザイナで必要です。

        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If table IsNot Nothing Then
            ' With no table, the grid has no rows, so confirming only shows the warning.
            Me.gridCustomer.DataSource = table
        End If

    End Sub
    Private _customerId As Integer
    ''' <summary>
    ''' 選択された顧客IDを取得
    ''' </summary>
    Public ReadOnly Property CustomerId As Integer
        Get
            Return _customerId
        End Get
    End Property
    Private Sub gridCustomer_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridCustomer.CellContentDoubleClick
        ' Double-clicks on the column header report row index -1 and are ignored.
        If e.RowIndex <> -1 Then
            Me.KeyF11()
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Me.CloseCancel = False
        Me.SetHandler()

    End Sub

    Protected Overrides Sub KeyF10()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Protected Overrides Sub KeyF11()

        If Me.ValidateSelect Then
            _customerId = CInt(Me.gridCustomer.CurrentRow.Cells.Item("customer_id").Value)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        End If

    End Sub

    Protected Overrides Sub KeyF12()

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Protected Overrides Sub SetHandler()
        AddHandler Me.btnNew.Click, AddressOf KeyF10
        AddHandler Me.btnFixed.Click, AddressOf KeyF11
        AddHandler Me.btnClose.Click, AddressOf KeyF12
    End Sub


    ''' <summary>
    ''' 一覧からの顧客選択時のバリデーション
    ''' </summary>
    Private Function ValidateSelect() As Boolean

        Dim row As DataGridViewRow = Me.gridCustomer.CurrentRow
        If row Is Nothing OrElse row.Index = -1 Then
            MessageBox.Show(Me, "一覧から顧客が選択されていません。選択してください。", "登録済み顧客検索", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Sets the dialog result to None so the form stays open after the warning.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Return False
        End If

        Return True


    End Function
End Class
