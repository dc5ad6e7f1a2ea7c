' Finds, for one account code and an inclusive date range, the single discount charge line with
' the largest amount and exposes its order id, amount and unit size. The constructor stores its
' arguments and runs the query at once, so the properties are filled when construction returns.
' When no row matches they keep their defaults of zero.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Public NotInheritable Class BestDiscount

  Private ReadOnly _AccountCode As String
  Private ReadOnly _BeginDate As Date
  Private ReadOnly _EndDate As Date

  ''' <summary>
  ''' db is used only while the constructor runs and is not kept by the object.
  ''' </summary>
  Public Sub New(db As MySqlFacade, acountCode As String, beginDate As Date, endDate As Date)
    _AccountCode = acountCode
    _BeginDate = beginDate
    _EndDate = endDate

    GetData(db)
  End Sub

  Public ReadOnly Property OrderId As Integer

  Public Property Price As Decimal = 0

  Public ReadOnly Property Rate As Decimal = 0

  Private Sub GetData(db As MySqlFacade)
    Dim _sql As New Text.StringBuilder

    SetMethodAndDatabaseName(_sql, System.Reflection.MethodBase.GetCurrentMethod())

    _sql.AppendLine("select ")
    _sql.AppendLine("	dd.id, ")
    _sql.AppendLine("	ddr.unit_size as size, ")
    ' The stored amount is negated, so a stored -500 reads back as a Price of 500.
    _sql.AppendLine("	ddr.price * -1 As price ")
    _sql.AppendLine("from ")
    _sql.AppendLine("	d_denpyou dd ")
    _sql.AppendLine("	inner join m_kokyaku MK ")
    _sql.AppendLine("		on  dd.account_id = MK.id ")
    _sql.AppendLine("		and MK.kokyaku_code = @account_code ")
    _sql.AppendLine("		and dd.denpyou_shubetsu_id = 200 ")
    ' between includes both ends, so slips dated exactly on the begin or end date are counted.
    _sql.AppendLine("		and dd.account_date between @begin_date and @end_date ")
    ' Only rows with parent_id of zero or below and a zero sakujo_flg are considered.
    _sql.AppendLine("		and dd.parent_id <= 0 ")
    _sql.AppendLine("		and dd.sakujo_flg = 0 ")
    _sql.AppendLine("	inner join d_denpyou_ryoukin ddr ")
    _sql.AppendLine("		on  dd.id = ddr.denpyou_id ")
    _sql.AppendLine("		and ddr.ryoukin_kubun_id = 81 ")
    ' The largest discount (most negative stored amount) comes first; ties are broken by id.
    _sql.AppendLine("order by ")
    _sql.AppendLine("	ddr.price, ")
    _sql.AppendLine("	dd.id ")

    Using sc As New MySqlCommand(_sql.ToString())
      sc.Parameters.AddWithValue("@account_code", _AccountCode)
      sc.Parameters.AddWithValue("@begin_date", _BeginDate)
      sc.Parameters.AddWithValue("@end_date", _EndDate)

      Using dt As DataTable = db.GetDataTable(sc)
        ' Only the first row is read. The query orders by the largest discount first, so with
        ' several matches the best one is used.
        If dt.Rows.Count > 0 Then
          With dt.Rows(0)
            _OrderId = .ToInt32("id")
            _Price = .ToDecimal("price")
            ' Rate is filled from the unit size column, read as an integer.
            _Rate = .ToInt32("size")
          End With
        End If

        dt.Reset()
      End Using
    End Using
  End Sub
End Class
