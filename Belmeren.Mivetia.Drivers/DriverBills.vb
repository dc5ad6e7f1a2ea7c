' Builds observable collections of DriverBill objects for a date range and optional rider by
' running one database command and turning each row of its result into a bill. Create reads a
' two-table result: the first table gives one row per driver, the second maps driver ids to an
' allowance amount. It also loads bill allowances and the tax rate for the end date before each
' bill computes its charges. CreateOld reads a single table and lets each bill compute charges
' from its row alone.
Imports System.Linq
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Business

Public NotInheritable Class DriverBills

  Public Shared Function Create(ByVal beginDate As Date, ByVal endDate As date, ByVal riderId As Integer?) As ObjectModel.ObservableCollection(Of DriverBill)

    Dim results As New ObjectModel.ObservableCollection(Of DriverBill)
    Dim _wd As New BitArray(5)
    _wd.SetAll(True)
    Dim ds As DataSet
    Using cmd As MySqlCommand = DriverBillSelector.GetDriverBill(beginDate, endDate, riderId)
      Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
        ds = facade.GetDataSet(cmd)
      End Using
    End Using
    ' The first column becomes the integer key and the second the Decimal value; ToDictionary
    ' throws if a driver id appears twice in this table.
    Dim dic As Dictionary(Of Integer, Decimal) = ds.Tables(1).AsEnumerable.ToDictionary(Of Integer, Decimal)(Function(r) r.ToInt32(0), Function(row) CDec(row(1)))
    Dim allowances = BillAllowances.Create()
    Dim taxInfo = Belmeren.dss.Forms2.Tax.Create(endDate)
    For Each row As DataRow In ds.Tables(0).Rows
      Dim _driver As New DriverBill With {.AccountGroup = row("charge_group").ToString, .DriverCode = row("rider_code").ToString, .DriverId = row.ToInt32("rider_id"), .DriverName = row("rider_mei").ToString, .DriverType = row.ToInt32("driver_type"), .GroupId = row.ToInt32("group_id"), .IsTaxInclude = row.ToBool("tax_included"), .BeginDate = beginDate, .EndDate = endDate}
      ' A driver with no row in the allowance table gets zero; for example, id 7 absent from the
      ' dictionary yields 0.
      Dim _driverAllowance = If(dic.ContainsKey(_driver.DriverId), dic(_driver.DriverId), Decimal.Zero)
      ' Only allowances whose DriverId matches this driver are handed to SetCharges, together with
      ' the row and the tax rate.
      _driver.SetCharges(row, _driverAllowance, taxInfo.Rate, allowances.Where(Function(a) a.DriverId = _driver.DriverId))
      results.Add(_driver)
    Next
    ds.Reset()
    Return results
  End Function

  ''' <summary>
  ''' Same row mapping as Create but from one table, with no allowance or tax data.
  ''' </summary>
  Public Shared Function CreateOld(ByVal beginDate As Date, ByVal endDate As date, ByVal riderId As Integer?) As ObjectModel.ObservableCollection(Of DriverBill)
    Dim results As New ObjectModel.ObservableCollection(Of DriverBill)
    Dim _wd As New BitArray(5)
    _wd.SetAll(True)
    Dim dt As DataTable
    Using cmd As MySqlCommand = DriverBillSelector.GetDriverBill(beginDate, endDate, riderId)
      Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
        dt = facade.GetDataTable(cmd)
      End Using
    End Using
    For Each row As DataRow In dt.Rows
      Dim _driver As New DriverBill With {.AccountGroup = row("charge_group").ToString, .DriverCode = row("rider_code").ToString, .DriverId = row.ToInt32("rider_id"), .DriverName = row("rider_mei").ToString, .DriverType = row.ToInt32("driver_type"), .GroupId = row.ToInt32("group_id"), .IsTaxInclude = row.ToBool("tax_included"), .BeginDate = beginDate, .EndDate = endDate}
      _driver.SetCharges(row)
      results.Add(_driver)
    Next
    dt.Reset()
    Return results
  End Function
End Class
