Imports System.Drawing
Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities.Message
Imports MySql.Data.MySqlClient

''' <summary>
''' スポット伝票の修正画面です。伝票の依頼主・荷受先・荷届先・請求先と備考を表示し、
''' 依頼主と荷受先、荷受先と荷届先の入れ替え、備考の変更を更新 (F11) で保存します。
''' ファンクションキーは Modify2Factory の割り当てです。
''' </summary>
Public NotInheritable Class OrderEditForm
    Inherits BaseOrderForm

    Private ReadOnly _orderId As Integer
    ''' <summary>
    ''' Index i holds the button for function key i + 1.
    ''' </summary>
    Private ReadOnly _buttons As New List(Of FunctionButton)
    Private ReadOnly _txtOrderCode As New TextBox() With {.Name = "txtOrderCode", .ReadOnly = True, .Width = 140}
    Private ReadOnly _lblStatus As New Label() With {.Name = "lblStatusName", .AutoSize = True}
    Private ReadOnly _cstClient As New CustomerControl() With {.Name = "cstClient", .CustomerType = CustomerType.Client}
    Private ReadOnly _cstReceipt As New CustomerControl() With {.Name = "cstReceipt", .CustomerType = CustomerType.Receipt}
    Private ReadOnly _cstDeliver As New CustomerControl() With {.Name = "cstDeliver", .CustomerType = CustomerType.Deliver}
    ''' <summary>
    ''' The account is shown only; UpdateData never writes it.
    ''' </summary>
    Private ReadOnly _cstAccount As New CustomerControl() With {.Name = "cstAccount", .CustomerType = CustomerType.Account}
    ''' <summary>
    ''' Hidden, but still passed to SetControls along with the customer controls.
    ''' </summary>
    Private ReadOnly _payment As New PaymentControl() With {.Name = "payment", .Visible = False}
    Private ReadOnly _txtNoteOrder As New TextBox() With {.Name = "txtNoteOrder", .Multiline = True, .Height = 44, .Dock = DockStyle.Fill}
    Private ReadOnly _txtNoteAccount As New TextBox() With {.Name = "txtNoteAccount", .Multiline = True, .Height = 44, .Dock = DockStyle.Fill}

    ''' <summary>開いている伝票の ID</summary>
    Public ReadOnly Property OrderId As Integer
        Get
            Return _orderId
        End Get
    End Property

    ''' <summary>伝票 ID の伝票を開きます。</summary>
    Public Sub New(ByVal orderId As Integer, ByVal operatorInfo As OperatorInfo)
        _orderId = orderId
        Me.OperatorInfo = operatorInfo
        Text = "伝票修正"
        ClientSize = New Size(760, 640)

        Dim header As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 30}
        header.Controls.AddRange({New Label() With {.Text = "伝票番号", .AutoSize = True}, _txtOrderCode, New Label() With {.Text = "伝票状態", .AutoSize = True}, _lblStatus})
        Dim customers As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 3}
        customers.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        customers.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        ' A TableLayoutPanel fills left to right, then top to bottom, so client and account share
        ' the first row and receipt and deliver share the second.
        For Each pair In {(_cstClient, "依頼主"), (_cstAccount, "請求先"), (_cstReceipt, "荷受先"), (_cstDeliver, "荷届先")}
            Dim box As New GroupBox() With {.Text = pair.Item2, .Dock = DockStyle.Fill, .Height = 160}
            pair.Item1.Dock = DockStyle.Fill
            box.Controls.Add(pair.Item1)
            customers.Controls.Add(box)
        Next
        Dim notes As New TableLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 100, .ColumnCount = 2, .RowCount = 2}
        notes.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 80.0F))
        notes.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        notes.Controls.Add(New Label() With {.Text = "伝票備考"}, 0, 0)
        notes.Controls.Add(_txtNoteOrder, 1, 0)
        notes.Controls.Add(New Label() With {.Text = "請求備考"}, 0, 1)
        notes.Controls.Add(_txtNoteAccount, 1, 1)
        ' Twelve equal columns of 100/12 percent each, one per function key.
        Dim keys As New TableLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 36, .ColumnCount = 12, .RowCount = 1}
        For i = 1 To 12
            keys.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / 12))
            ' "{0:00}" pads to two digits, giving btn01 to btn12.
            Dim button As New FunctionButton() With {.Name = String.Format("btn{0:00}", i), .Dock = DockStyle.Fill}
            _buttons.Add(button)
            keys.Controls.Add(button, i - 1, 0)
        Next
        ' Docking is laid out from the last added control back to the first. Header goes to the
        ' top, keys to the very bottom, notes just above keys, and customers, added first, fills
        ' what is left.
        Controls.Add(customers)
        Controls.Add(notes)
        Controls.Add(keys)
        Controls.Add(header)
        Controls.Add(_payment)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' In the designer, or before SystemInfo exists, the form skips all database work and key
        ' setup.
        If DesignMode OrElse Not SystemInfo.HasInstance Then
            Return
        End If
        CloseCancel = False
        ' SetControls receives the customer and payment controls before any slip data is put into
        ' them.
        SetControls(_cstAccount, _cstClient, _cstDeliver, _payment, _cstReceipt)
        ' The slip is loaded before the Modify2Factory handlers are created and attached to the
        ' buttons.
        LoadOrder()
        Dim factory As New Modify2Factory(Me)
        Dim creators As Func(Of Eventer)() = {
            AddressOf factory.CreateF01, AddressOf factory.CreateF02, AddressOf factory.CreateF03, AddressOf factory.CreateF04,
            AddressOf factory.CreateF05, AddressOf factory.CreateF06, AddressOf factory.CreateF07, AddressOf factory.CreateF08,
            AddressOf factory.CreateF09, AddressOf factory.CreateF10, AddressOf factory.CreateF11, AddressOf factory.CreateF12}
        ' Creator i sets the Eventer of button i, so F1 to F12 map to btn01 to btn12.
        For i = 0 To 11
            _buttons(i).Eventer = creators(i)()
        Next
    End Sub

    ''' <summary>伝票の顧客と備考を読み込みます。</summary>
    Private Sub LoadOrder()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' _order is replaced on every load, including the reload after a save.
            _order = Order.Create(db, _orderId)
            _txtOrderCode.Text = _order.Code
            _lblStatus.Text = _order.StatusName
            _txtNoteOrder.Text = _order.OrderNote
            _txtNoteAccount.Text = _order.AccountNote
            ' Client, receipt and deliver are read as this slip's own rows by order number; the
            ' account is read by ID only.
            _cstClient.SetCustomerInfo(Customer.Create(_order.ClientId, _orderId, DeliveryOrderNo.Client, db))
            _cstReceipt.SetCustomerInfo(Customer.Create(_order.ReceiptId, _orderId, DeliveryOrderNo.Receipt, db))
            _cstDeliver.SetCustomerInfo(Customer.Create(_order.DeliverId, _orderId, DeliveryOrderNo.Deliver, db))
            _cstAccount.SetCustomerInfo(Customer.Create(db, _order.AccountId))
        End Using
    End Sub

    ''' <summary>
    ''' Only F2, F3, F5, F6, F9, F11 and F12 are routed to their buttons, each to index key - 1; the
    ''' other keys keep the base form's handling.
    ''' </summary>
    Protected Overrides Sub KeyF02()
        _buttons(1).Execute()
    End Sub

    Protected Overrides Sub KeyF03()
        _buttons(2).Execute()
    End Sub

    Protected Overrides Sub KeyF05()
        _buttons(4).Execute()
    End Sub

    Protected Overrides Sub KeyF06()
        _buttons(5).Execute()
    End Sub

    Protected Overrides Sub KeyF09()
        _buttons(8).Execute()
    End Sub

    Protected Overrides Sub KeyF11()
        _buttons(10).Execute()
    End Sub

    Protected Overrides Sub KeyF12()
        _buttons(11).Execute()
    End Sub

    ''' <summary>
    ''' 依頼主・荷受先・荷届先 (入れ替えた後の顧客) と備考を伝票に保存します。確定済みの伝票は変更しません。
    ''' </summary>
    Public Overrides Sub UpdateData(Optional ByVal isFix As Boolean = True)
        ' An OrderId of 0 means no slip is loaded, so there is nothing to save.
        If _order.OrderId = 0 Then
            Return
        End If
        ' Fixed slips are refused before the confirmation is asked.
        If _order.Status = Belmeren.Mivetia.Common.SlipStatus.Fixed Then
            MessageBox.Show(Me, "確定済みの伝票は変更できません。", Caption.WarnNomal)
            Return
        End If
        ' Button2 makes No the default, so pressing Enter alone does not save.
        If MessageBox.Show(Me, String.Format(MessageText.IsSureDo, "伝票", "更新"), Caption.ConfirmUpdate, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Return
        End If
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                ' Only the client, receipt and deliver rows are rewritten, in one transaction with
                ' the slip header.
                For Each pair In {(_cstClient, CInt(DeliveryOrderNo.Client)), (_cstReceipt, CInt(DeliveryOrderNo.Receipt)), (_cstDeliver, CInt(DeliveryOrderNo.Deliver))}
                    db.ExecuteNonQuery(UpdateCustomerCommand(pair.Item1.Customer, pair.Item2))
                Next
                ' client_id is rewritten together with the notes, because swapping client and
                ' receipt can change which customer is the client.
                Dim order As New MySqlCommand("update d_denpyou set client_id = @client_id, denpyou_bikou = @denpyou_bikou, seikyuu_bikou = @seikyuu_bikou, " &
                                              "update_date = now(), update_operator_id = @operator_id where id = @denpyou_id")
                order.Parameters.AddWithValue("@client_id", _cstClient.CustomerId)
                order.Parameters.AddWithValue("@denpyou_bikou", _txtNoteOrder.Text)
                order.Parameters.AddWithValue("@seikyuu_bikou", _txtNoteAccount.Text)
                order.Parameters.AddWithValue("@operator_id", OperatorInfo.OperatorId)
                order.Parameters.AddWithValue("@denpyou_id", _orderId)
                db.ExecuteNonQuery(order)
                db.Commit()
            Catch ex As Exception
                db.Rollback()
                MessageBox.Show(Me, String.Format(MessageText.ErrorDatabaseUpdate, ex.Message), Caption.ErrorDatabase, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
        End Using
        MessageBox.Show(Me, String.Format(MessageText.Updated, "伝票"), Caption.InfoUpdate)
        ' Reloads from the database so the form shows what was saved.
        LoadOrder()
    End Sub

    ''' <summary>伝票の顧客 (order_no の行) を顧客の内容で書き直すコマンド</summary>
    Private Function UpdateCustomerCommand(ByVal customer As Customer, ByVal orderNo As Integer) As MySqlCommand
        ' Matches the slip's row by denpyou_id and order_no; with no such row the update changes
        ' nothing and raises no error.
        Dim command As New MySqlCommand(
            "update d_denpyou_kokyaku set kokyaku_id = @kokyaku_id, kokyaku_code = @kokyaku_code, kaisha_code = @kaisha_code, kokyaku_mei = @kokyaku_mei, " &
            "kokyaku_mei_kana = @kokyaku_mei_kana, yuubin_bangou = @yuubin_bangou, juusho1_id = @juusho1_id, juusho2 = @juusho2, juusho3 = @juusho3, " &
            "shiten_mei = @shiten_mei, busho_mei = @busho_mei, tantousha_mei = @tantousha_mei, tel = @tel where denpyou_id = @denpyou_id and order_no = @order_no")
        command.Parameters.AddWithValue("@kokyaku_id", customer.Id)
        command.Parameters.AddWithValue("@kokyaku_code", customer.Code)
        command.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode)
        command.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        command.Parameters.AddWithValue("@kokyaku_mei_kana", customer.Kana)
        command.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode)
        command.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        command.Parameters.AddWithValue("@juusho2", customer.Address)
        command.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        command.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        command.Parameters.AddWithValue("@busho_mei", customer.Post)
        command.Parameters.AddWithValue("@tantousha_mei", customer.Person)
        command.Parameters.AddWithValue("@tel", customer.Telephone)
        command.Parameters.AddWithValue("@denpyou_id", _orderId)
        command.Parameters.AddWithValue("@order_no", orderNo)
        Return command
    End Function

End Class
