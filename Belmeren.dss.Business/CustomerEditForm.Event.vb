' Checks the customer edit form's input, saves it to the database and reloads the form from what
' was stored. ValidateInfo runs the checks in a fixed order and stops at the first one that fails,
' so only one warning appears; each check shows its own message and moves focus to the field at
' fault. UpdateData copies the controls into _customer and _account and gathers the type flags,
' mail addresses and phone numbers into lists for a CustomerUpdater. It runs that update inside
' one transaction and reloads the controls on the same connection before committing. The
' SetControlFromGet loaders each clear or overwrite their own controls, so a slot with no matching
' row ends up empty.
Imports System.Data.Common
Imports System.Linq.Enumerable
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Business.OrderSelector
Imports Belmeren.Database
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

Partial Public NotInheritable Class CustomerEditForm
    Inherits BaseMasterEditForm

#Region "Form"

#Region "バリデーション"

    ''' <summary>
    ''' 顧客情報の形態を検証します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateCustomerType() As Boolean

        ' Passes if at least one of the five type boxes is checked; if none are, it warns, focuses
        ' the first box and returns False.
        Dim result As Boolean = chkCustomerType1.Checked OrElse chkCustomerType2.Checked OrElse
                                chkCustomerType3.Checked OrElse chkCustomerType4.Checked OrElse
                                chkCustomerType5.Checked
        If result = False Then
            MessageBox.Show(Me, BizMessageText.WarnCustomerType, "登録エラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            chkCustomerType1.Focus()
        End If

        Return result

    End Function

    ''' <summary>
    ''' 顧客名を検証します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateCustomerName() As Boolean
        ' Only an empty string fails; the text is not trimmed, so a name made only of spaces
        ' passes.
        Dim result As Boolean = Not String.IsNullOrEmpty(txtCustomerName.Text)
        If result = False Then
            MessageBox.Show(Me, BizMessageText.WarnCustomerName, "登録エラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCustomerName.Focus()
        End If

        Return result
    End Function

    ''' <summary>
    ''' 顧客名カナを検証します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateCustomerKana() As Boolean

        Dim result As Boolean = Not String.IsNullOrEmpty(txtCustomerKana.Text)
        If result = False Then
            MessageBox.Show(Me, BizMessageText.WarnCustomerKana, "登録エラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCustomerKana.Focus()
        End If
        Return result

    End Function

    Private Function ValidateCustomerAddress() As Boolean

        ' This check runs only when SystemInfo.IsHiddenIncompleteCustomer is set; otherwise any
        ' address, including none, is accepted.
        If Not SystemInfo.IsHiddenIncompleteCustomer Then
            Return True
        End If

        ' The two address lines are joined and then trimmed, so filling either one is enough. For
        ' example, "  " plus "" trims to empty and fails, while "" plus "1-2" passes. The
        ' prefecture combo is not checked here.
        Dim result As Boolean = Not String.IsNullOrEmpty((txtJusho2.Text + txtJusho3.Text).Trim())
        If result = False Then
            Dim caption As String = "登録エラー"
            MessageBox.Show(Me, "住所が設定されていません。", caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtJusho2.Focus()
        End If

        Return result

    End Function

    Private Function ValidateMailAddress() As Boolean

        Dim result As Boolean = True

        Dim regex As Regex = New Regex("\A[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,4}\z", RegexOptions.IgnoreCase)
        Dim m As Match
        Dim s As String

        ' Only spaces and tabs are trimmed, and blank fields are skipped, so every address is
        ' optional. Each field is tested on its own. Focus moves to each bad field in turn, so it
        ' ends on the last invalid one.
        s = txtMailAddress1.Text.Trim(" ", vbTab)
        If Not String.IsNullOrEmpty(s) Then
            m = regex.Match(s)
            If Not m.Success Then
                txtMailAddress1.Focus()
                result = False
            End If
        End If

        s = txtMailAddress2.Text.Trim(" ", vbTab)
        If Not String.IsNullOrEmpty(s) Then
            m = regex.Match(s)
            If Not m.Success Then
                txtMailAddress2.Focus()
                result = False
            End If
        End If

        s = txtMailAddress3.Text.Trim(" ", vbTab)
        If Not String.IsNullOrEmpty(s) Then
            m = regex.Match(s)
            If Not m.Success Then
                txtMailAddress3.Focus()
                result = False
            End If
        End If

        s = txtMailAddress4.Text.Trim(" ", vbTab)
        If Not String.IsNullOrEmpty(s) Then
            m = regex.Match(s)
            If Not m.Success Then
                txtMailAddress4.Focus()
                result = False
            End If
        End If

        ' A single warning covers all four fields, whichever ones failed.
        If Not result Then
            MessageBox.Show(Me, "不正なメールアドレスです", "登録エラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return result
    End Function

    Private Function ValidateTelephone() As Boolean

        ' This check runs only when SystemInfo.IsValidateUpdateCustomerInfo is set. Only the first
        ' phone field is checked.
        If Not SystemInfo.IsValidateUpdateCustomerInfo Then
            Return True
        End If

        ' Length > 9 means at least 10 characters, hyphens included. "0312345678" and "03-1234-56"
        ' pass; "031234567" fails.
        Dim result As Boolean = Not String.IsNullOrEmpty(txtTel01.Text) AndAlso txtTel01.Text.Length > 9
        If Not result Then
            MessageBox.Show(Me, BizMessageText.WarnTelephone, "登録エラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtTel01.Focus()
        End If
        Return result

    End Function

#End Region

#Region "メソッド"

#Region "顧客情報データ格納"

    ''' <summary>
    ''' 顧客情報をクラス変数に格納します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetCustomer()
        ' An AccountId of 0 on the chosen billing customer means none was chosen, so the customer
        ' bills itself and its own Id becomes its AccountId.
        If customerAccount.Customer.AccountId = 0 Then
            _customer.AccountId = _customer.Id
        Else
            _customer.AccountId = customerAccount.Customer.AccountId
        End If
        _customer.Code = txtCustomerCode.Text
        _customer.CompanyCode = cboKaishaCD.Text
        _customer.Name = txtCustomerName.Text
        _customer.Kana = txtCustomerKana.Text
        _customer.Branch = txtBranch.Text
        _customer.Post = txtPost.Text
        _customer.Person = txtTantou.Text
        _customer.Zipcode = txtZipCode.Text
        ' Convert.ToInt32 turns a Nothing SelectedValue into 0.
        _customer.PrefectureId = Convert.ToInt32(cboPrefecture.SelectedValue)
        _customer.Address = txtJusho2.Text
        _customer.SubAddress = txtJusho3.Text
        _customer.Fax = txtFax.Text
        ' Only the first address is stored on the customer record; UpdateData hands all four to
        ' the updater separately.
        _customer.MailAddress = txtMailAddress1.Text
        _customer.Sales = txtEigyouTantou.Text
        _customer.Note = txtBikou.Text
        _customer.Memo = txtMemo.Text
        _customer.IsSeal = checkIsPublicInstitution.Checked

        ' With no pattern selected, the default pattern is saved as 0.
        If cboPattern.SelectedItem Is Nothing Then
            _customer.DefaultPatternId = 0
        Else
            _customer.DefaultPatternId = DirectCast(cboPattern.SelectedItem, PatternInfo).Id
        End If

        ' Every save through this method marks the customer as Fixed.
        _customer.Fixed = True
        _customer.BeginDate = cdtBeginDate.Value
        _customer.EndDate = cdtEndDate.Value
        _customer.HistorySearchBeginDate = cdtHistorySearchBegin.Value

    End Sub

    ''' <summary>
    ''' 請求先情報をクラス変数に格納します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAccount()

        _account.PaymentWay = GetpaymentType()
        _account.CutOff = Convert.ToInt32(cboCloseDate.SelectedValue)
        _account.Payment = Convert.ToInt32(cboPayDate.SelectedValue)
        _account.Site = Convert.ToInt32(cboPaySite.SelectedValue)
        ' The transfer value goes through CByte before the enum cast, so it must be within 0 to
        ' 255. SetAccount runs before UpdateData's Try, so an exception here is not caught there.
        _account.Transfer = CType(CByte(cboTransfer.SelectedValue), ItemDef.Transfer)
        _account.IsCompletionReport = rdoFinishInformYes.Checked

    End Sub
    ''' <summary>
    ''' 請求先顧客情報ラベルをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAccountLavel()

        ' There are three label cases: no billing customer code chosen, the chosen code equals
        ' this customer's own code, or a different code, which is shown. The comparison uses
        ' _customer.Code, which SetCustomer or the post-save reload fills.
        If String.IsNullOrEmpty(customerAccount.CustomerCode) Then

            lblAccountCode.Text = "顧客が未選択の場合、請求先は現在の顧客になります。"

        ElseIf _customer.Code = customerAccount.CustomerCode Then

            lblAccountCode.Text = "請求先は現在の顧客です。"

        Else
            lblAccountCode.Text = "選択された請求先の顧客コード： " + customerAccount.CustomerCode

        End If

    End Sub

#End Region


#Region "顧客情報データ更新"

    ''' <summary>
    ''' 顧客情報を更新します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateData()
        Dim result As Boolean = False

        ' Both fill fields on _customer and _account that the updater below takes by reference.
        SetCustomer()
        SetAccount()

        '顧客形態をリストに格納
        Dim checkedCustomerTypes As New List(Of Boolean) From {
            chkCustomerType1.Checked, chkCustomerType2.Checked, chkCustomerType3.Checked, chkCustomerType4.Checked, chkCustomerType5.Checked
        }

        '顧客メールアドレスをリストに格納
        Dim mailaddresses As New List(Of String) From {
            txtMailAddress1.Text, txtMailAddress2.Text, txtMailAddress3.Text, txtMailAddress4.Text
        }

        '顧客電話番号をリストに格納
        Dim telephones As New List(Of String) From {
            txtTel01.Text, txtTel02.Text, txtTel03.Text, txtTel04.Text, txtTel05.Text, txtTel06.Text, txtTel07.Text, txtTel08.Text, txtTel09.Text, txtTel10.Text
        }

        ' The discount table is the grid's DataSource set in SetControlFromGetDiscount, so grid
        ' edits reach the updater. _originCustomerCode holds the code from before this edit and is
        ' replaced only after a successful commit below.
        Dim updater As New CustomerUpdater With {
            .Account = _account,
            .CheckedCustomerTypes = checkedCustomerTypes,
            .Customer = _customer,
            .CustomerDiscountTable = DirectCast(mrowDiscount.DataSource, DataTable),
            .Mailaddresses = mailaddresses,
            .OperatorId = OperatorInfo.OperatorId,
            .OriginCustomerCode = _originCustomerCode,
            .Telephones = telephones
        }

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                ' The update and every re-read below share this connection and transaction.
                db.BeginTransaction(IsolationLevel.RepeatableRead)

                ' A False result rolls back without any message from this method.
                result = updater.Update(db)
                If result Then
                    ' The origin values are refreshed only after the commit, so the next
                    ' save compares against what was just stored.
                    _customer = Customer.Create(db, _customer.Id)
                    ' Reading inside the open transaction shows the rows just written, so the
                    ' controls display what is about to be committed. SetControlFromData catches
                    ' and reports its own errors, so a failed reload does not stop the commit.
                    SetControlFromData(db)

                    'Next time don't show confirm dialog about NOT updating customer account because there is no mismatch between old and new account.
                    Dim account = Customer.Create(db, _customer.AccountId)
                    ' customerAccount now holds the stored billing customer, which SetAccountLavel
                    ' reads after the save.
                    customerAccount.SetCustomerInfo(account)

                    db.Commit()
                    _originAccountId = _customer.AccountId
                    _originCustomerCode = _customer.Code
                Else
                    db.Rollback()
                End If
            Catch ex As Exception
                result = False
                db.Rollback()
                MessageBox.Show(Me, String.Format(Message.MessageText.ErrorDatabaseUpdate, ex.Message), CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()),
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using

        If result Then
            ' SHMessageBoxCheck shows a Windows message box with a "don't show again" option,
            ' remembered under the given value name. Once the user ticks it, this notice is
            ' skipped from then on.
            NativeMethods.SHMessageBoxCheck(Me.Handle, "顧客情報を更新しました。", "顧客登録", 0, 0, "Belmeren.dss.Business.CustomerEditForm.UpdateData")
            ' IsCloseAfterUpdate chooses between closing with an OK result and staying open. When
            ' the form stays open, the label is refreshed and the button gets the update caption,
            ' since the record now exists.
            If IsCloseAfterUpdate Then
                Close()
                DialogResult = DialogResult.OK
            Else
                SetAccountLavel()
                cbtnRegist.Text = "更新(F5)"
            End If
        End If

    End Sub


#End Region

#End Region

#End Region

    ''' <summary>
    ''' This overload opens its own connection. The overload below takes one, so UpdateData can
    ''' reload inside its transaction.
    ''' </summary>
    Private Sub SetControlFromData()

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)

            SetControlFromData(db)

        End Using

    End Sub

    Private Sub SetControlFromData(db As MySqlFacade)

        ' The loaders run in this order. If one throws, the later ones are skipped, their controls
        ' keep their old values, and the select error message is shown.
        Try
            SetControlFromGetCustomer(db)
            SetControlFromGetDiscount(db)
            SetControlFromGetTel(db)
            SetControlFromGetMail(db)
            SetControlFromGetType(db)

        Catch ex As Exception
            MessageBox.Show(Me, String.Format(Message.MessageText.ErrorDatabaseSelect, ex.Message), "belmeren.dss.Business.CustomerEditForm.GetData",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub SetControlFromGetCustomer(db As MySqlFacade)

        ' The code reads Rows(0) directly, so it expects the query to return a row for
        ' _customer.Id; with no row it throws, and the caller reports the error.
        Using dt As DataTable = db.GetDataTable(GetCustomer(_customer.Id))
            With dt.Rows(0)
                txtCustomerCode.Text = .Item("kokyaku_code").ToString()
                cboKaishaCD.Text = .Item("kaisha_code").ToString()
                txtCustomerName.Text = .Item("kokyaku_mei").ToString()
                txtCustomerKana.Text = .Item("kokyaku_mei_kana").ToString()
                txtBranch.Text = .Item("shiten_mei").ToString()
                txtPost.Text = .Item("busho_mei").ToString()
                txtTantou.Text = .Item("tantousha_mei").ToString()
                txtZipCode.Text = .Item("yuubin_bangou").ToString()
                cboPrefecture.SelectedValue = .Item("juusho1_id")
                txtJusho2.Text = .Item("juusho2").ToString()
                txtJusho3.Text = .Item("juusho3").ToString()
                txtFax.Text = .Item("fax").ToString()
                txtEigyouTantou.Text = .Item("eigyou_tantou_mei").ToString()
                txtBikou.Text = .Item("bikou").ToString()
                txtMemo.Text = .Item("memo").ToString()
                checkIsPublicInstitution.Checked = .ToBool("is_seal")

                ' The registration and update time boxes are set only when the column holds a
                ' DateTime, formatted as year/month/day hour:minute. A DBNull leaves the previous
                ' text in place.
                If TypeOf .Item("regist_date") Is DateTime Then
                    ctxtRegDate.Text = Convert.ToDateTime(.Item("regist_date")).ToString("yyyy/MM/dd HH:mm")
                End If

                ctxtRegOpe.Text = .Item("regist_mei").ToString

                If TypeOf .Item("update_date") Is DateTime Then
                    ctxtUpdDate.Text = Convert.ToDateTime(.Item("update_date")).ToString("yyyy/MM/dd HH:mm")
                End If

                ctxtUpdOpe.Text = .Item("update_mei").ToString()

                rdoFinishInformYes.Checked = Convert.ToBoolean(.Item("shuuryou_houkoku_umu_flg"))

                ' begin_date and end_date are converted directly, so a DBNull there throws. The
                ' history search date may be DBNull, which becomes Nothing.
                cdtBeginDate.Value = Convert.ToDateTime(.Item("begin_date"))
                cdtEndDate.Value = Convert.ToDateTime(.Item("end_date"))
                If IsDBNull(.Item("history_search_begin_date")) Then
                    cdtHistorySearchBegin.Value = Nothing
                Else
                    cdtHistorySearchBegin.Value = Convert.ToDateTime(.Item("history_search_begin_date"))
                End If

                SelectPaymentWay(.Item("shiharai_houhou_id"))

                ' This looks for the combo item whose PatternInfo.Id equals default_pattern_id.
                ' With no match, FirstOrDefault gives Nothing, the selection is cleared, and
                ' SetCustomer later saves 0.
                Dim q As IEnumerable(Of Object) =
                    From item In cboPattern.Items.Cast(Of Object)()
                    Where CType(item, PatternInfo).Id = CType(.Item("default_pattern_id"), Integer)
                    Select item
                cboPattern.SelectedItem = q.FirstOrDefault

                cboCloseDate.SelectedValue = .Item("shime_bi")
                cboPayDate.SelectedValue = .Item("shiharai_bi")
                cboPaySite.SelectedValue = .Item("shiharai_site")
                cboTransfer.SelectedValue = .Item("furikomi_id")
            End With
            ' The table is reset, emptying its rows and schema, before Using disposes it.
            dt.Reset()
        End Using

    End Sub

    ''' <summary>
    ''' This standalone overload opens its own connection and reports its own errors.
    ''' </summary>
    Private Sub SetControlFromGetDiscount()

        Try
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)

                SetControlFromGetDiscount(db)

            End Using

        Catch ex As Exception
            MessageBox.Show(Me, String.Format(Message.MessageText.ErrorDatabaseSelect, ex.Message), "belmeren.dss.Business.CustomerEditForm.GetData",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub SetControlFromGetDiscount(db As MySqlFacade)
        ' The table is not disposed, because it stays bound to the grid and UpdateData reads it
        ' back as the discount table.
        Dim dt = db.GetDataTable(GetCustomerDiscountInfo(_customer.Id))
        mrowDiscount.DataSource = dt
        ' Each row's rate and price cells are enabled to match its loaded discount type.
        For Each row In mrowDiscount.Rows
            Dim rgCell = DirectCast(row("rdoDiscountType"), Global.GrapeCity.Win.MultiRow.RadioGroupCell)
            SetDiscountCell(rgCell)
        Next
    End Sub


    Private Sub SetControlFromGetMail(db As MySqlFacade)

        ' The fields are cleared first, so an order_no with no row leaves its field blank. Values
        ' outside 1 to 4 are ignored, and Finally resets the table even if a row fails.
        txtMailAddress1.Clear()
        txtMailAddress2.Clear()
        txtMailAddress3.Clear()
        txtMailAddress4.Clear()

        Using dt As DataTable = db.GetDataTable(GetCustomerMailList(_customer))
            Try
                For Each r As DataRow In dt.Rows
                    Select Case r.ToInt32("order_no")
                        Case 1 : txtMailAddress1.Text = r.Item("mail_address").ToString()
                        Case 2 : txtMailAddress2.Text = r.Item("mail_address").ToString()
                        Case 3 : txtMailAddress3.Text = r.Item("mail_address").ToString()
                        Case 4 : txtMailAddress4.Text = r.Item("mail_address").ToString()
                    End Select
                Next

            Finally
                dt.Reset()
            End Try
        End Using

    End Sub

    Private Sub SetControlFromGetTel(db As MySqlFacade)


        ' The fields are cleared first. kokyaku_tel_id 1 to 10 picks the field and other ids are
        ' ignored; if two rows share an id, the later one wins.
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

        Using dt As DataTable = db.GetDataTable(GetCustomerTelList(_customer))

            For Each r As DataRow In dt.Rows
                Select Case r.ToInt32("kokyaku_tel_id")
                    Case 1 : txtTel01.Text = r.Item("tel").ToString()
                    Case 2 : txtTel02.Text = r.Item("tel").ToString()
                    Case 3 : txtTel03.Text = r.Item("tel").ToString()
                    Case 4 : txtTel04.Text = r.Item("tel").ToString()
                    Case 5 : txtTel05.Text = r.Item("tel").ToString()
                    Case 6 : txtTel06.Text = r.Item("tel").ToString()
                    Case 7 : txtTel07.Text = r.Item("tel").ToString()
                    Case 8 : txtTel08.Text = r.Item("tel").ToString()
                    Case 9 : txtTel09.Text = r.Item("tel").ToString()
                    Case 10 : txtTel10.Text = r.Item("tel").ToString()
                End Select
            Next
            dt.Reset()
        End Using

    End Sub


    Private Sub SetControlFromGetType(db As MySqlFacade)

        ' All boxes are unchecked first, so only the types returned by the query end up checked.
        ' The enum order matches the order of the checkbox list in UpdateData, and unknown ids are
        ' ignored.
        chkCustomerType1.Checked = False
        chkCustomerType2.Checked = False
        chkCustomerType3.Checked = False
        chkCustomerType4.Checked = False
        chkCustomerType5.Checked = False

        Using dt As DataTable = db.GetDataTable(GetCustomerTypeList(_customer))

            For Each r As DataRow In dt.Rows

                Select Case CType(CType(r.Item("kokyaku_kubun_id"), Integer), CustomerType)
                    Case CustomerType.Client : chkCustomerType1.Checked = True
                    Case CustomerType.Receipt : chkCustomerType2.Checked = True
                    Case CustomerType.Deliver : chkCustomerType3.Checked = True
                    Case CustomerType.StopAt : chkCustomerType4.Checked = True
                    Case CustomerType.Account : chkCustomerType5.Checked = True
                End Select
            Next
            dt.Reset()
        End Using

    End Sub

    Private Sub SetDiscountCell(cell As Global.GrapeCity.Win.MultiRow.RadioGroupCell)
        Dim rgCell = cell
        Dim row = mrowDiscount.Rows(rgCell.RowIndex)
        ' EditedFormattedValue reflects the value being edited even before it is committed. A
        ' value of 0 makes the rate editable and locks the price; any other value does the
        ' opposite. A non-numeric value makes CInt throw.
        Select Case CInt(rgCell.EditedFormattedValue)
            Case 0
                row("numRate").Enabled = True
                row("numPrice").Enabled = False
            Case Else
                row("numRate").Enabled = False
                row("numPrice").Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' メールアドレスを登録
    ''' </summary>
    ''' <param name="db">DBコネクション</param>
    ''' <remarks></remarks>
    Private Sub UpdateMailaddress(db As MySqlFacade)

        ' Blank fields are skipped, so the list is compacted. If fields 1 and 3 are filled, it
        ' gets two entries. The addresses are saved under _originCustomerCode.
        Dim addresses As New List(Of String)
        With txtMailAddress1
            If Not String.IsNullOrEmpty(.Text) Then addresses.Add(.Text)
        End With

        With txtMailAddress2
            If Not String.IsNullOrEmpty(.Text) Then addresses.Add(.Text)
        End With

        With txtMailAddress3
            If Not String.IsNullOrEmpty(.Text) Then addresses.Add(.Text)
        End With

        With txtMailAddress4
            If Not String.IsNullOrEmpty(.Text) Then addresses.Add(.Text)
        End With
        Call CustomerMail.Update(db, _originCustomerCode, addresses)
    End Sub

    ''' <summary>
    ''' 情報検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateInfo() As Boolean
        ' A False from CheckDuplex means another customer already uses the code. This check comes
        ' first; then the field checks run in order and the first failure returns False.
        If Customer.CheckDuplex(_customer.Id, txtCustomerCode.Text) = False Then
            MessageBox.Show(Me, "顧客コードは使用されています。", Message.Caption.WarnInput)
            txtCustomerCode.Focus()
            Return False
        End If

        If Not ValidateCustomerType() Then Return False
        If Not ValidateCustomerName() Then Return False
        If Not ValidateCustomerKana() Then Return False
        If Not ValidateCustomerAddress() Then Return False
        If Not ValidateTelephone() Then Return False
        If Not ValidateMailAddress() Then Return False
        If Not ValidateActiveRegular() Then Return False

        Return True
    End Function

End Class
