' Partial code-behind for the customer master edit screen: it sets up the form on load, reacts to
' control events, and turns the entered values into database writes. OnLoad picks new-entry or
' edit mode from _customer.IsEmpty, and Clear and Copy return the form to new-entry state later.
' F5 validates, then calls Regist for a new customer or UpdateData for an existing one. Regist and
' Delete each open a MySqlFacade transaction, use SetCustomer and SetAccount, and write the
' customer plus its type, telephone, mail and discount rows before committing. The _customer,
' _account and _originAccountId/_originCustomerCode fields carry state between these steps.
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Map
Imports System.IO
Imports System.Net
Imports System.Web
Imports System.Reflection
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.Editors
Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.Message
Imports Belmeren.Tools.Controls2
Imports System.ComponentModel
Imports System.Text
Imports Belmeren.Tools.Win32


Partial Public NotInheritable Class CustomerEditForm
    Inherits BaseMasterEditForm

    '  /// <summary>画面の操作情報取得設定を行います。</summary>
    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            Return MyBase.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' The base class stores the value first, so the getter returns it before it is passed
            ' on to the embedded customerAccount control, which then works under the same
            ' operator.
            MyBase.OperatorInfo = value
            customerAccount.OperatorInfo = Me.OperatorInfo
        End Set
    End Property

    Private Sub btnAddress_Click(sender As Object, e As EventArgs) Handles btnAddress.Click
        ' The prefecture and street text are joined and passed as the search seed, so the dialog
        ' opens on whatever the user has already typed.
        Using f As New AddressSearchForm(Me.OperatorInfo, cboPrefecture.Text & txtJusho2.Text)
            ' The fields are overwritten only when the dialog returns OK with a non-empty address;
            ' cancelling or an empty result leaves the typed address as it was.
            If f.ShowDialog(Me) = DialogResult.OK AndAlso String.IsNullOrEmpty(f.Address) = False Then
                cboPrefecture.Text = f.Prefecture
                txtJusho2.Text = f.Address
            End If
        End Using
    End Sub

    Private Sub btnSearchKaisha_Click(sender As Object, e As EventArgs) Handles btnSearchKaisha.Click
        ' In Refer mode the company search is used only to pick a company; on OK its code is
        ' copied into the company combo.
        Using form As New KaishaSearchForm With {.EditModeType = eEditModeType.Refer} '「.EditModeType = eEditModeType.Refer」←検索画面を参照モードで起動する
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                cboKaishaCD.Text = form.KaishaCode

            End If
        End Using
    End Sub

    Private Sub btnZipcode_Click(sender As Object, e As EventArgs) Handles btnZipcode.Click
        ' With no postcode there is nothing to look up; txtZipCode_TextChanged also keeps the
        ' button disabled in that case.
        If String.IsNullOrEmpty(txtZipCode.Text) Then Exit Sub
        Try
            Dim prefecture As String = ""
            Dim address As String = ""
            ' GetAddress returns False when nothing matches and otherwise fills the two ByRef
            ' strings, which then replace the prefecture and street fields.
            If ZipToAddress.GetAddress(txtZipCode.Text, prefecture, address) Then
                cboPrefecture.Text = prefecture
                txtJusho2.Text = address
            Else
                MessageBox.Show(Me, "該当する住所が見つかりません。", "郵便番号検索", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Catch ex As ArgumentException
            MessageBox.Show(Me, ex.Message, "郵便番号検索", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Catch ex As WebException
            MessageBox.Show(Me, ex.Message, "郵便番号検索", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Catch ex As TimeoutException
            MessageBox.Show(Me, ex.Message, "郵便番号検索", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End Try

    End Sub
    Protected Overrides Sub Click_DeleteButton(sender As Object, e As EventArgs)
        ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter does not delete.
        If MessageBox.Show(Me, "削除します。よろしいですか? ",
                           "削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Delete()
    End Sub

    Private Sub customerAccount_Cleared(sender As Object, e As EventArgs) Handles customerAccount.Cleared
        ' Both the Cleared and CustomerSelected events of the account control lead to the same
        ' label refresh, so the label follows any change of the linked account.
        Me.SetAccountLavel()
    End Sub

    Private Sub customerAccount_CustomerSelected(sender As Object, e As EventArgs) Handles customerAccount.CustomerSelected
        Me.SetAccountLavel()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Base loading runs first; everything after it sets defaults and then overwrites them with
        ' the customer's data when one is being edited.
        MyBase.OnLoad(e)
        Me.DataName = "顧客"
        cboKaishaCD.SelectedIndex = cboKaishaCD.StartIndex
        cboPattern.DisplayMember = "Name"
        cboPattern.DataSource = PatternInfos.Create(OperatorInfo, True)
        Me.cdtHistorySearchBegin.Fields.Clear()
        ' Limits the history search date field to the single year/month/day format.
        Me.cdtHistorySearchBegin.Fields.AddRange("yyyy/M/d")

        '顧客編集が排他制御されている場合
        If SystemInfo.IsCustomerEditerLocked Then
            'グループの有効プロパティを無効にする
            TableLayoutPanel2.Enabled = False
            ' When customer editing is locked, the screen becomes view-only: the input panel is
            ' disabled and delete, copy, clear and register are hidden.
            cbtnDelete.Visible = False
            btnCopy.Visible = False
            cbtnClear.Visible = False
            cbtnRegist.Visible = False
            grpFinishInform.Enabled = False
        End If

        cboPrefecture.Text = SystemInfo.DefaultPrefecture
        grpPayWay.CheckedValue = PaymentWay.Cash
        grpFinishInform.CheckedValue = FinishInform.Has
        ' Defaults for a new customer: validity from 2000/01/01 with no end, because
        ' Date.MaxValue.Date is 9999/12/31.
        cdtBeginDate.Value = Convert.ToDateTime("2000/01/01 00:00")
        cdtEndDate.Value = Date.MaxValue.Date
        ' The IME reading of the typed customer name is written into the kana field as the user
        ' types.
        gcImeFurigana.SetReadingStringOutput(txtCustomerName, New ReadingStringOutput(txtCustomerKana))
        ' An empty _customer means new registration; otherwise the loaded customer's values are
        ' shown.
        SetEditMode(_customer.IsEmpty)
        ' The account control is given the customer looked up by the current AccountId.
        customerAccount.SetCustomerInfo(Customer.Create(_customer.AccountId))
        Me.SetAccountLavel()

        ' 設定ファイルによるTEL必須化
        If SystemInfo.IsValidateUpdateCustomerInfo Then
            clblTel1.ForeColor = System.Drawing.Color.Crimson
            clblTel1.Text = "*TEL1"

        Else
            clblTel1.ForeColor = System.Drawing.SystemColors.WindowText
            clblTel1.Text = "TEL1"
        End If

        ActiveControl = txtCustomerCode

    End Sub

    Private Sub SetEditMode(ByVal isRegist As Boolean)

        ' New registration: discount rows come from SetControlFromGetDiscount, the button reads
        ' Register, and copy and delete are hidden because there is no saved record to act on. In
        ' edit mode the visibility of these buttons is left unchanged.
        If isRegist Then
            SetControlFromGetDiscount()
            cbtnRegist.Text = "登録(F5)"
            btnCopy.Visible = False
            cbtnDelete.Visible = False
        Else
            SetControlFromData()
            cbtnRegist.Text = "更新(F5)"

        End If


    End Sub
    Protected Overrides Sub SetHandler()
        MyBase.SetHandler()


        ' The Copy button is routed to KeyF02, so a click and the F2 key go through the same
        ' confirmation.
        AddHandler btnCopy.Click, AddressOf KeyF02

    End Sub

    ''' <summary>支払区分に応じた画面表示を行います。</summary>
    Private Sub grpPayWay_CheckedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grpPayWay.CheckedValueChanged

        Dim grp As ExGroupBox = DirectCast(sender, ExGroupBox)
        ' Cash has no closing day, payment day or payment site, so those controls are disabled and
        ' made read-only; every other payment way enables them.
        clblDate1.Enabled = grp.CheckedValue <> PaymentWay.Cash
        clblDate2.Enabled = grp.CheckedValue <> PaymentWay.Cash
        cboCloseDate.Enabled = grp.CheckedValue <> PaymentWay.Cash
        cboPayDate.Enabled = grp.CheckedValue <> PaymentWay.Cash
        cboPaySite.Enabled = grp.CheckedValue <> PaymentWay.Cash
        clblCloseDate.Enabled = grp.CheckedValue <> PaymentWay.Cash
        clblPayDate.Enabled = grp.CheckedValue <> PaymentWay.Cash
        clblPaySite.Enabled = grp.CheckedValue <> PaymentWay.Cash

        cboCloseDate.ReadOnly = (grp.CheckedValue = PaymentWay.Cash)
        cboPayDate.ReadOnly = (grp.CheckedValue = PaymentWay.Cash)
        cboPaySite.ReadOnly = (grp.CheckedValue = PaymentWay.Cash)


        ' The transfer-destination combo applies only to MonthlyCollect and is disabled and
        ' read-only for every other way.
        clblPaysaki.Enabled = grp.CheckedValue = PaymentWay.MonthlyCollect
        cboTransfer.Enabled = grp.CheckedValue = PaymentWay.MonthlyCollect
        cboTransfer.ReadOnly = grp.CheckedValue <> PaymentWay.MonthlyCollect
        ' The postcode label is reset to its normal colour and text on every change of payment
        ' way.
        clblZipCode.ForeColor = System.Drawing.SystemColors.WindowText
        clblZipCode.Text = "郵便番号"
        Select Case grp.CheckedValue
            Case PaymentWay.Cash
                ' For Cash the close and pay day combos move to their last item and the site and
                ' transfer combos to their first. The other ways keep their current selections;
                ' Case Else only returns early and has the same effect.
                cboCloseDate.SelectedIndex = cboCloseDate.Items.Count - 1
                cboPayDate.SelectedIndex = cboPayDate.Items.Count - 1
                cboPaySite.SelectedIndex = 0
                cboTransfer.SelectedIndex = 0
            Case PaymentWay.MonthlyCollect, PaymentWay.DeferredCharge
            Case Else
                Return
        End Select

    End Sub

    Private Sub mrowDiscount_CellContentClick(sender As Object, e As CellEventArgs) Handles mrowDiscount.CellContentClick

        Dim cell As Cell = mrowDiscount.CurrentCell

        ' Uses an exact type match, so only the kind column built as a plain RadioGroupCell
        ' reacts; clicks on other cells are ignored.
        If cell.GetType Is GetType(RadioGroupCell) Then

            Dim radioCell As RadioGroupCell = DirectCast(cell, RadioGroupCell)
            SetDiscountCell(radioCell)
            ' Kind 0 is a percentage discount: the rate is enabled and the price is zeroed. Kind 1
            ' is a fixed amount: the price is enabled and the rate is zeroed. Any other non-zero
            ' kind enables the price but clears nothing.
            Dim kubun As Integer = CInt(radioCell.EditedFormattedValue)
            mrowDiscount.CurrentRow("numRate").Enabled = kubun = 0
            mrowDiscount.CurrentRow("numPrice").Enabled = kubun <> 0

            Select Case kubun
                Case 0
                    mrowDiscount.CurrentRow("numPrice").Value = 0
                Case 1
                    mrowDiscount.CurrentRow("numRate").Value = 0
            End Select
        End If
    End Sub

    Protected Overrides Sub OnClosing(e As CancelEventArgs)

        ' A confirmation is shown only when editing is not locked; a locked, view-only screen
        ' closes straight away.
        If SystemInfo.IsCustomerEditerLocked = False Then
            ' DialogResult is reset before the prompt. SHMessageBoxCheck shows a box with a "don't
            ' show again" option, and the last argument is the key under which the shell remembers
            ' that choice.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Dim iSw As Integer = NativeMethods.SHMessageBoxCheck(Me.Handle, "画面を閉じますが、よろしいですか?", Me.Text, MessageBoxButtons.YesNo, 0, "Belmeren.dss.Business.CustomerEditForm.OnClosing")
            ' A result of No, or 2, cancels the close and skips the base handler.
            If iSw = Windows.Forms.DialogResult.No OrElse iSw = 2 Then
                e.Cancel = True
                Exit Sub
            End If
        End If


        MyBase.OnClosing(e)
        ' The form disposes itself after the base closing logic has run.
        Me.Dispose(True)
    End Sub

    Private Sub txtJusho2_Leave(sender As Object, e As EventArgs) Handles txtJusho2.Leave
        ' The address is checked against the map server each time focus leaves the street field.
        JustifyAddress()
    End Sub

    Private Sub txtZipCode_TextChanged(sender As Object, e As EventArgs) Handles txtZipCode.TextChanged
        btnZipcode.Enabled = Not String.IsNullOrEmpty(txtZipCode.Text)
    End Sub


    Private Sub AddCustoemrTelephoneRow(ByVal rows As DataRowCollection, ByVal number As Integer, ByVal telephone As String)

        ' Blank numbers are skipped, so only filled telephone slots become rows. The row values
        ' must follow the column order of the telephone skeleton table: customer code, slot
        ' number, number.
        If String.IsNullOrEmpty(telephone) Then Exit Sub
        rows.Add(New Object() {_customer.Code, number, telephone})

    End Sub

    Private Sub AddCustomerTypeRow(ByVal rows As DataRowCollection, ByVal number As Integer, ByVal checked As Boolean)
        ' Only ticked customer types are stored, each as a customer code and type number pair.
        If checked = False Then Exit Sub
        rows.Add(New Object() {_customer.Code, number})
    End Sub


    Private Sub Clear()
        ' The argument True keeps the pattern settlement information, as noted, while the rest of
        ' the customer is emptied.
        _customer.Clear(True) '// パターン決済情報は残す
        ' Resetting the original account id and code means the next save is treated as a brand-new
        ' customer, not a change to the previous one.
        _originAccountId = 0
        _originCustomerCode = ""
        txtCustomerCode.Clear()
        txtCustomerName.Clear()
        txtCustomerKana.Clear()
        txtBranch.Clear()
        txtPost.Clear()
        txtTantou.Clear()
        txtZipCode.Clear()
        txtJusho2.Clear()
        txtJusho3.Clear()

        txtTel01.Clear()
        txtTel02.Clear()
        txtTel03.Clear()
        txtTel04.Clear()
        txtTel05.Clear()
        txtTel06.Clear()
        txtTel07.Clear()
        txtTel08.Clear()
        txtTel09.Clear()
        txtTel10.Clear()
        txtFax.Clear()

        txtMailAddress1.Clear()
        txtMailAddress2.Clear()
        txtMailAddress3.Clear()
        txtMailAddress4.Clear()
        txtEigyouTantou.Clear()
        txtBikou.Clear()
        txtMemo.Clear()

        ' A new customer starts with all five customer types ticked.
        chkCustomerType1.Checked = True
        chkCustomerType2.Checked = True
        chkCustomerType3.Checked = True
        chkCustomerType4.Checked = True
        chkCustomerType5.Checked = True

        cboKaishaCD.SelectedIndex = cboKaishaCD.StartIndex
        cboPrefecture.Text = SystemInfo.DefaultPrefecture
        grpPayWay.CheckedValue = PaymentWay.Cash
        grpFinishInform.CheckedValue = FinishInform.Has

        customerAccount.Clear()
        Me.SetAccountLavel()
        cdtBeginDate.Value = Convert.ToDateTime("2000/01/01 00:00")
        cdtEndDate.Value = Date.MaxValue.Date
        cdtHistorySearchBegin.Value = Nothing

        ' The form ends in the same state as a fresh new registration: default discounts, delete
        ' hidden, button text Register.
        SetControlFromGetDiscount()
        cbtnDelete.Visible = False

        cbtnRegist.Text = "登録(F5)"
        ActiveControl = txtCustomerCode

    End Sub

    Private Sub Copy()
        ' A new, empty Customer replaces the loaded one while every form field stays filled. Only
        ' the code and the registration and update audit fields are blanked, so the copy can be
        ' saved as a separate customer.
        _customer = New Customer
        cbtnRegist.Text = "登録(F5)"
        btnCopy.Visible = False
        cbtnDelete.Visible = False
        Me.txtCustomerCode.Text = ""
        ctxtRegDate.Text = ""
        ctxtRegOpe.Text = ""
        ctxtUpdDate.Text = ""
        ctxtUpdOpe.Text = ""


    End Sub

    Private Function CreateCustomerDiscountTable() As DataTable

        Dim table As DataTable = Nothing
        ' With no grid data source the function returns Nothing.
        If mrowDiscount.DataSource IsNot Nothing Then
            ' The grid's table is copied, so removing the display-only pattern_name column and
            ' renumbering do not affect the grid on screen.
            table = DirectCast(mrowDiscount.DataSource, DataTable).Copy
            table.TableName = "m_kokyaku_waribiki"
            table.Columns.Remove("pattern_name")
            For Each row As DataRow In table.Rows
                row("kokyaku_id") = _customer.Id
                ' The grid stores the discount kind from 0 while the table stores it from 1. For
                ' example, a row at grid kind 0 (rate) is saved as 1 and a row at grid kind 1
                ' (price) as 2.
                row("waribiki_shiyou_kubun_id") = Convert.ToByte(row("waribiki_shiyou_kubun_id")) + 1
            Next
        End If

        Return table

    End Function


    Private Function CreateCustomerTelTable(ByVal db As MySqlFacade) As DataTable

        ' The skeleton query supplies an empty table with the right schema; rows are then added
        ' for each filled telephone field.
        Dim table As DataTable = db.GetDataTable(OrderSelector.GetCustomerTelSkeleton)
        table.TableName = "m_kokyaku_tel"
        ' Slot numbers follow the text boxes, not the count of filled ones. If only TEL1 and TEL3
        ' are filled, the rows are numbered 1 and 3.
        AddCustoemrTelephoneRow(table.Rows, 1, Me.txtTel01.Text)
        AddCustoemrTelephoneRow(table.Rows, 2, Me.txtTel02.Text)
        AddCustoemrTelephoneRow(table.Rows, 3, Me.txtTel03.Text)
        AddCustoemrTelephoneRow(table.Rows, 4, Me.txtTel04.Text)
        AddCustoemrTelephoneRow(table.Rows, 5, Me.txtTel05.Text)
        AddCustoemrTelephoneRow(table.Rows, 6, Me.txtTel06.Text)
        AddCustoemrTelephoneRow(table.Rows, 7, Me.txtTel07.Text)
        AddCustoemrTelephoneRow(table.Rows, 8, Me.txtTel08.Text)
        AddCustoemrTelephoneRow(table.Rows, 9, Me.txtTel09.Text)
        AddCustoemrTelephoneRow(table.Rows, 10, Me.txtTel10.Text)
        Return table

    End Function

    Private Function CreateCustomerTypeTable(ByVal db As MySqlFacade) As DataTable

        ' Built the same way as the telephone table, with one row for each ticked type from 1 to
        ' 5.
        Dim table As DataTable = db.GetDataTable(OrderSelector.GetCustomerTypeSkeleton)
        table.TableName = "m_kokyaku_kubun"
        AddCustomerTypeRow(table.Rows, 1, chkCustomerType1.Checked)
        AddCustomerTypeRow(table.Rows, 2, chkCustomerType2.Checked)
        AddCustomerTypeRow(table.Rows, 3, chkCustomerType3.Checked)
        AddCustomerTypeRow(table.Rows, 4, chkCustomerType4.Checked)
        AddCustomerTypeRow(table.Rows, 5, chkCustomerType5.Checked)
        Return table

    End Function

    Private Sub Delete()
        Dim deleted As Boolean
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction()
                ' SetCustomer and SetAccount run inside the transaction, so a failure in them is
                ' also rolled back and reported.
                SetCustomer()
                SetAccount()
                ' The delete is logical: QueryDeleteCustomer only sets the delete flag and the
                ' update audit columns.
                db.ExecuteNonQuery(QueryDeleteCustomer)
                db.Commit()
                _customer.Deleted = True
                ' The flag is set only after the commit succeeds; the success message and Clear
                ' run after the connection is disposed.
                deleted = True
            Catch ex As Exception
                db.Rollback()
                MessageBox.Show(Me, String.Format(MessageText.ErrorDatabaseDelete, ex.Message), CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
        If deleted Then
            MessageBox.Show(Me, m_dataName & "情報を削除しました。",
                            "削除完了")
            Clear()
        End If

    End Sub

    ''' <summary>現在選択されている支払区分を返します。 </summary>
    Private Function GetpaymentType() As PaymentWay
        ' When no payment radio button is checked, the result falls back to Cash, the same as the
        ' load and clear default.
        If rdoCash.Checked Then
            Return PaymentWay.Cash
        ElseIf rdoMonthlyCharge.Checked Then
            Return PaymentWay.MonthlyCharge
        ElseIf rdoMonthlyCollect.Checked Then
            Return PaymentWay.MonthlyCollect
        ElseIf rdoCredit.Checked Then
            Return PaymentWay.Credit
        ElseIf rdoDeferredCharge.Checked Then
            Return PaymentWay.DeferredCharge
        Else
            Return PaymentWay.Cash
        End If


    End Function

    Private Sub JustifyAddress()
        ' A setting can switch off address checking completely.
        If SystemInfo.ThroughAddressValidator Then Exit Sub

        Dim currentCursor As Cursor = Me.Cursor
        ' The wait cursor is shown during the map server lookup, and Finally restores the previous
        ' cursor even if validation throws.
        Me.Cursor = Cursors.WaitCursor
        Try
            Using validator As New AddressValidator(OperatorInfo)
                Dim adr As String = ""
                Dim address As String = cboPrefecture.Text & txtJusho2.Text
                If validator.Validate(address) Then
                    adr = validator.JustifyAddress
                    ' On success, the prefecture text is removed from the justified address so it
                    ' is not shown twice. This is done only when a prefecture is entered; with an
                    ' empty prefecture the street field is left unchanged.
                    If String.IsNullOrEmpty(cboPrefecture.Text) = False Then
                        txtJusho2.Text = adr.Replace(cboPrefecture.Text, "")
                    End If


                Else
                    MessageBox.Show(Me, "指定された住所は、地図サーバーに登録されておりません。確認してください。", "住所確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' When the address is unknown, the street text is moved to the front of the
                    ' building field and the street field is emptied. For example, street "Main
                    ' 1-2" and building "Room 3" become building "Main 1-2Room 3".
                    txtJusho3.Text = (txtJusho2.Text & txtJusho3.Text).Trim
                    txtJusho2.Text = ""

                End If
            End Using
        Finally
            Me.Cursor = currentCursor
        End Try
    End Sub

    Protected Overrides Sub KeyF02()
        ' Copying asks for confirmation first, with No as the default button.
        If MessageBox.Show(Me, String.Format("現在の顧客情報を複製して新規顧客を作成します。{0}よろしいですか?", vbCrLf),
                           "顧客登録", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Copy()

    End Sub

    Protected Overrides Sub KeyF04()
        If MessageBox.Show(Me, "この内容をすべてクリアします。よろしいですか?",
            "クリア確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Clear()
        ' After clearing, the user is told the screen is now in new-registration mode.
        MessageBox.Show(Me, "入力された項目をすべて初期化し、新規登録モードに移行しました。", "顧客登録")

    End Sub

    Protected Overrides Sub KeyF05()

        ' The enabled check stops the F5 key from saving when the register button is disabled, as
        ' it is on locked screens.
        If cbtnRegist.Enabled = False Then Exit Sub
        If ValidateInfo() = False Then Exit Sub
        If MessageBox.Show(Me, "この内容で登録します。よろしいですか? ",
              "登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        ' Saving branches on _customer.IsEmpty, the same test OnLoad uses, so a customer just
        ' loaded, or just saved by Regist, is updated from then on. IsUpdated is set whether or
        ' not the save succeeded.
        If _customer.IsEmpty = True Then
            Regist()
            Me.IsUpdated = False
        Else
            UpdateData()
            Me.IsUpdated = True
        End If
    End Sub


    ''' <summary> 顧客の削除（フラグ更新）用のクエリです。
    '''  </summary>
    Private Function QueryDeleteCustomer() As MySql.Data.MySqlClient.MySqlCommand
        Dim sql As New StringBuilder
        ' A header identifying the calling method and database is put ahead of the SQL text.
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("update m_kokyaku ")
        sql.AppendLine("set ")
        sql.AppendLine("   sakujo_flg = 1, ")
        sql.AppendLine("   update_operator_id = @operator_id, ")
        ' The update time comes from the database server clock, and the operator id from the
        ' current OperatorInfo.
        sql.AppendLine("   update_date = NOW() ")
        sql.AppendLine("where id = @id; ")


        Dim cmd As New MySqlCommand(sql.ToString())
        cmd.Parameters.Add(New MySqlParameter("id", _customer.Id))
        cmd.Parameters.Add(New MySqlParameter("operator_id", OperatorInfo.OperatorId))
        Return cmd
    End Function


    Private Sub Regist()
        Dim registered As Boolean
        ' The entered values are copied into _customer and _account before the connection is
        ' opened; these two calls are outside the Try block.
        SetCustomer()
        SetAccount()
        'm_kokyaku_kubun、m_kokyaku_telを更新する
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction()

                Dim generator As CustomerCodeGenerator = CustomerCodeGenerator.Create(db)
                ' The generator works on the open transaction and supplies both the new id and, if
                ' needed, a customer code.
                _customer.Id = generator.NewId

                ' An AccountId of 0 means no other account is linked, so the new customer becomes
                ' its own account.
                If _customer.AccountId = 0 Then
                    _customer.AccountId = _customer.Id
                End If
                ' A customer code the user typed is kept; a code is generated only when the field
                ' was left empty.
                If String.IsNullOrEmpty(_customer.Code) Then
                    _customer.Code = generator.NewCustomerCode
                End If

                ' The customer row is inserted first, then its type, telephone, mail and discount
                ' rows, which use the id and code just assigned.
                db.ExecuteNonQuery(OrderUpdater.GetInsertCustomer(_customer, _account, OperatorInfo.OperatorId))
                Using table As DataTable = CreateCustomerTypeTable(db)
                    db.UpdateTable(table, OrderSelector.GetCustomerTypeList(_customer))
                    ' Each staged table is reset once its update finishes.
                    table.Reset()
                End Using
                Using table As DataTable = CreateCustomerTelTable(db)
                    db.UpdateTable(table, OrderSelector.GetCustomerTelList(_customer))
                    table.Reset()
                End Using
                UpdateMailaddress(db)
                Using table As DataTable = CreateCustomerDiscountTable()
                    db.UpdateTable(table, OrderSelector.GetCustomerDiscount(_customer.Id))
                    table.Reset()
                End Using
                _originAccountId = _customer.AccountId
                _originCustomerCode = _customer.Code
                ' _customer and the form are reloaded from the database inside the same
                ' transaction, so the screen shows the stored values, including the generated
                ' code. The commit comes last, so a failure at any step rolls back everything.
                _customer = Customer.Create(db, _customer.Id)
                SetControlFromData(db)
                Dim accountCustomer As Customer = Customer.Create(db, _customer.AccountId)
                customerAccount.SetCustomerInfo(accountCustomer)
                db.Commit()
                registered = True
            Catch ex As Exception
                db.Rollback()
                MessageBox.Show(Me, String.Format(MessageText.ErrorDatabaseInsert, ex.Message), CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using

        If registered Then
            ' The success notice uses SHMessageBoxCheck, so the user can choose not to see it
            ' again.
            NativeMethods.SHMessageBoxCheck(Me.Handle, "顧客情報を登録しました。", "顧客登録", 0, 0, "Belmeren.dss.Business.CustomerEditForm.Regist")
            ' When the form is set to close after updating, it closes and returns OK. Otherwise it
            ' stays open in update mode for the saved customer.
            If IsCloseAfterUpdate Then
                Me.Close()

                Me.DialogResult = Windows.Forms.DialogResult.OK

            Else
                SetAccountLavel()

                cbtnRegist.Text = "更新(F5)"
            End If

        End If
    End Sub

    Private Sub SelectPaymentWay(ByVal payway As Object)
        ' The stored payment way arrives as an Object and is converted through Byte to PaymentWay.
        ' A value that matches no case leaves the radio buttons unchanged.
        Select Case CType(CByte(payway), PaymentWay)
            Case PaymentWay.Cash
                rdoCash.Checked = True
            Case PaymentWay.MonthlyCharge
                rdoMonthlyCharge.Checked = True
            Case PaymentWay.MonthlyCollect
                rdoMonthlyCollect.Checked = True
            Case PaymentWay.Credit
                rdoCredit.Checked = True
            Case PaymentWay.DeferredCharge
                rdoDeferredCharge.Checked = True
        End Select

    End Sub


End Class
