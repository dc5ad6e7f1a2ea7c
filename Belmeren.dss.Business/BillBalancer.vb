' Spreads an account's total receipts over its billing detail rows, earliest end date first, and
' writes the resulting balances back. Adjust loads the rows through GetBillDetailBalance and
' resets every balance to the row's present charge. It then takes the total from GetReceiptTotal
' and pays rows off in order until the total runs out. The changed table goes to db.UpdateTable
' along with the command from BillSelector.GetBillingDetail.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Public NotInheritable Class BillBalancer
  Private Sub New()
  End Sub

  ''' <summary>
  ''' Returns True only when detail rows were found and passed to the update; with no rows nothing
  ''' is written and False is returned.
  ''' </summary>
  Public Shared Function Adjust(db As MySqlFacade, accountId As Integer, accountCode As String) As Boolean
    Dim _result As Boolean = False

    Using sc As MySqlCommand = GetBillDetailBalance(accountCode)
      Using dt As DataTable = db.GetDataTable(sc)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
          dt.TableName = "d_seikyuu_detail"
          dt.PrimaryKey = New DataColumn() {dt.Columns("id")}

          ' Every balance starts at the full charge, so rows the receipts never reach stay fully
          ' unpaid.
          For Each dr As DataRow In dt.Rows
            dr("balance") = dr("present_charge")
          Next

          Dim receiptTotalCommand As MySqlCommand = GetReceiptTotal(accountId)
          ' coalesce in the query makes the total 0 when there are no receipts; the loop then
          ' leaves every row at its full charge.
          Dim _balance As Decimal = CDec(db.ExecuteScalar(receiptTotalCommand))
          For Each dr As DataRow In dt.Rows
            If _balance = 0 Then
              Exit For
            End If

            Dim _presentCharge As Decimal = Convert.ToDecimal(dr("present_charge"))

            ' Example: receipts 15000 over charges 10000 then 8000. The first row drops to 0,
            ' leaving 5000; the second becomes 8000 - 5000 = 3000 and the loop stops.
            If _balance >= _presentCharge Then
              _balance -= _presentCharge
              dr("balance") = 0
            Else
              dr("balance") = _presentCharge - _balance
              _balance = 0
            End If
          Next

          db.UpdateTable(dt, BillSelector.GetBillingDetail())

          dt.Reset()

          _result = True
        End If
      End Using
    End Using

    Return _result
  End Function

  Public Shared Function GetBillDetailBalance(accountCode As String) As MySqlCommand
    Dim _sql As New Text.StringBuilder

    SetMethodAndDatabaseName(_sql, System.Reflection.MethodBase.GetCurrentMethod())

    _sql.AppendLine("select ")
    _sql.AppendLine("    dsd.* ")
    _sql.AppendLine("from ")
    _sql.AppendLine("    d_seikyuu_detail dsd ")
    _sql.AppendLine("    inner join d_seikyuu DS ")
    _sql.AppendLine("        on  DS.account_code = @account_code ")
    _sql.AppendLine("        and DS.id = dsd.id ")
    _sql.AppendLine("        and DS.sakujo_flg = 0 ")
    ' The end-date order is the order in which Adjust pays bills off.
    _sql.AppendLine("order by DS.end_date; ")

    Dim sc As New MySqlCommand(_sql.ToString())

    sc.Parameters.AddWithValue("account_code", accountCode)

    Return sc
  End Function

  Public Shared Function GetReceiptTotal(accountId As Integer) As MySqlCommand
    Dim _sql As New Text.StringBuilder

    SetMethodAndDatabaseName(_sql, System.Reflection.MethodBase.GetCurrentMethod())

    _sql.AppendLine("select ")
    ' The negation makes the receipt total positive, and coalesce returns 0 instead of null when
    ' nothing matches.
    _sql.AppendLine("    coalesce(sum( ddr.price ) * -1, 0) as receipt_total ")
    _sql.AppendLine("from ")
    _sql.AppendLine("    d_denpyou dd ")
    _sql.AppendLine("    inner join d_denpyou_ryoukin ddr ")
    _sql.AppendLine("        on  dd.account_id = @account_id ")
    _sql.AppendLine("        and dd.id = ddr.denpyou_id  ")
    _sql.AppendLine("        and ddr.ryoukin_kubun_id = 78 ")
    _sql.AppendLine("		 and dd.parent_id <= 0 ")
    _sql.AppendLine("        and dd.sakujo_flg = 0; ")

    Dim sc As New MySqlCommand(_sql.ToString())

    sc.Parameters.AddWithValue("@account_id", accountId)

    Return sc
  End Function

End Class
