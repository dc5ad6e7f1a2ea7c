' Turns the rows of a driver's bill query into bindable detail objects for a view.
' DriverBillDetail is a change-notifying holder for one slip row, and DriverBillDetails builds
' collections of them either for a driver over a date range or for a stored bill. Both paths take
' the same steps: query through MySqlFacade, copy each row into a detail, add the home-delivery
' columns when the result has them, optionally drop rows without charge, then reset the table. The
' collections returned hold copied values, so nothing ties them to the connection or the table
' afterwards.
Imports System.Data
Imports Belmeren.Database
Imports System.Collections.ObjectModel
Imports Belmeren.Tools.Utilities
Imports Livet

''' <summary>
''' One slip row of a driver's bill; every setter returns early when the value is unchanged, so
''' PropertyChanged is raised only on a real change, and the property name is passed as a literal
''' that must be kept in step if a property is renamed.
''' </summary>
Public NotInheritable Class DriverBillDetail
    Inherits NotificationObject

    Public Sub New()
      ' 何もしない
    End Sub

    Private _AccountDate As DateTime
    Public Property AccountDate As DateTime
        Get
            Return _AccountDate
        End Get
        Set(value As DateTime)
            If _AccountDate = value Then Return
            _AccountDate = value
            RaisePropertyChanged("AccountDate")
        End Set
    End Property

    Private _CarNumber As String
    ''' <summary>
    ''' Uses the Visual Basic = operator, which treats Nothing and an empty string as equal, so
    ''' replacing Nothing with "" raises no notification; the properties compared with Equals do
    ''' raise it in that case.
    ''' </summary>
    Public Property CarNumber As String
        Get
            Return _CarNumber
        End Get
        Set(value As String)
            If _CarNumber = value Then Return
            _CarNumber = value
            RaisePropertyChanged("CarNumber")
        End Set
    End Property

    Private _DriverId As Integer
    Public Property DriverId As Integer
        Get
            Return _DriverId
        End Get
        Set(value As Integer)
            If _DriverId = value Then Return
            _DriverId = value
            RaisePropertyChanged("DriverId")
        End Set
    End Property

    Private _OrderCode As String
    Public Property OrderCode As String
        Get
            Return _OrderCode
        End Get
        Set(value As String)
            ' Equals here is Object.Equals, which compares string contents and treats Nothing as
            ' equal only to Nothing.
            If Equals(_OrderCode, value) Then Return
            _OrderCode = value
            RaisePropertyChanged("OrderCode")
        End Set
    End Property

    Private _OrderId As Integer
    Public Property OrderId As Integer
        Get
            Return _OrderId
        End Get
        Set(value As Integer)
            If _OrderId = value Then Return
            _OrderId = value
            RaisePropertyChanged("OrderId")
        End Set
    End Property

    Private _OrderTypeName As String
    Public Property OrderTypeName As String
        Get
            Return _OrderTypeName
        End Get
        Set(value As String)
            If Equals(_OrderTypeName, value) Then Return
            _OrderTypeName = value
            RaisePropertyChanged("OrderTypeName")
        End Set
    End Property

    Private _PatternName As String
    Public Property PatternName As String
        Get
            Return _PatternName
        End Get
        Set(value As String)
            If Equals(_PatternName, value) Then Return
            _PatternName = value
            RaisePropertyChanged("PatternName")
        End Set
    End Property

    Private _ReceiptAddress As String
    Public Property ReceiptAddress As String
        Get
            Return _ReceiptAddress
        End Get
        Set(value As String)
            If Equals(_ReceiptAddress, value) Then Return
            _ReceiptAddress = value
            RaisePropertyChanged("ReceiptAddress")
        End Set
    End Property

    Private _ReceiptId As Integer
    Public Property ReceiptId As Integer
        Get
            Return _ReceiptId
        End Get
        Set(value As Integer)
            If _ReceiptId = value Then Return
            _ReceiptId = value
            RaisePropertyChanged("ReceiptId")
        End Set
    End Property

    Private _ReceiptName As String
    Public Property ReceiptName As String
        Get
            Return _ReceiptName
        End Get
        Set(value As String)
            If Equals(_ReceiptName, value) Then Return
            _ReceiptName = value
            RaisePropertyChanged("ReceiptName")
        End Set
    End Property

    Private _DeliverAddress As String
    Public Property DeliverAddress As String
        Get
            Return _DeliverAddress
        End Get
        Set(value As String)
            If Equals(_DeliverAddress, value) Then Return
            _DeliverAddress = value
            RaisePropertyChanged("DeliverAddress")
        End Set
    End Property

    Private _DeliverId As Integer
    Public Property DeliverId As Integer
        Get
            Return _DeliverId
        End Get
        Set(value As Integer)
            If _DeliverId = value Then Return
            _DeliverId = value
            RaisePropertyChanged("DeliverId")
        End Set
    End Property

    Private _DeliverName As String
    Public Property DeliverName As String
        Get
            Return _DeliverName
        End Get
        Set(value As String)
            If Equals(_DeliverName, value) Then Return
            _DeliverName = value
            RaisePropertyChanged("DeliverName")
        End Set
    End Property

    Private _Sales As Decimal
    Public Property Sales As Decimal
        Get
            Return _Sales
        End Get
        Set(value As Decimal)
            If _Sales = value Then Return
            _Sales = value
            RaisePropertyChanged("Sales")
        End Set
    End Property

    Private _Advance As Decimal
    Public Property Advance As Decimal
        Get
            Return _Advance
        End Get
        Set(value As Decimal)
            If _Advance = value Then Return
            _Advance = value
            RaisePropertyChanged("Advance")
        End Set
    End Property

    Private _Agreed As Decimal
    Public Property Agreed As Decimal
        Get
            Return _Agreed
        End Get
        Set(value As Decimal)
            If _Agreed = value Then Return
            _Agreed = value
            RaisePropertyChanged("Agreed")
        End Set
    End Property

    ''' <summary>
    ''' Filled from the advance column, while Advance comes from subtotal_advance; this one, not
    ''' Advance, counts in the zero-charge filter.
    ''' </summary>
    Private _DriverAdvance As Decimal
    Public Property DriverAdvance As Decimal
        Get
            Return _DriverAdvance
        End Get
        Set(value As Decimal)
            If _DriverAdvance = value Then Return
            _DriverAdvance = value
            RaisePropertyChanged("DriverAdvance")
        End Set
    End Property

    Private _DriverSales As Decimal
    Public Property DriverSales As Decimal
        Get
            Return _DriverSales
        End Get
        Set(value As Decimal)
            If _DriverSales = value Then Return
            _DriverSales = value
            RaisePropertyChanged("DriverSales")
        End Set
    End Property

    Private _Extra1 As Decimal
    Public Property Extra1 As Decimal
        Get
            Return _Extra1
        End Get
        Set(value As Decimal)
            If _Extra1 = value Then Return
            _Extra1 = value
            RaisePropertyChanged("Extra1")
        End Set
    End Property

    Private _Extra2 As Decimal
    Public Property Extra2 As Decimal
        Get
            Return _Extra2
        End Get
        Set(value As Decimal)
            If _Extra2 = value Then Return
            _Extra2 = value
            RaisePropertyChanged("Extra2")
        End Set
    End Property

    Private _Extra3 As Decimal
    Public Property Extra3 As Decimal
        Get
            Return _Extra3
        End Get
        Set(value As Decimal)
            If _Extra3 = value Then Return
            _Extra3 = value
            RaisePropertyChanged("Extra3")
        End Set
    End Property

    Private _Extra4 As Decimal
    Public Property Extra4 As Decimal
        Get
            Return _Extra4
        End Get
        Set(value As Decimal)
            If _Extra4 = value Then Return
            _Extra4 = value
            RaisePropertyChanged("Extra4")
        End Set
    End Property

    ''' <summary>
    ''' Filled from the query's extra_charge_sum column; nothing in this class keeps it equal to
    ''' Extra1 through Extra4.
    ''' </summary>
    Private _ExtraSum As Decimal
    Public Property ExtraSum As Decimal
        Get
            Return _ExtraSum
        End Get
        Set(value As Decimal)
            If _ExtraSum = value Then Return
            _ExtraSum = value
            RaisePropertyChanged("ExtraSum")
        End Set
    End Property

    Private _Rate As Decimal
    Public Property Rate As Decimal
        Get
            Return _Rate
        End Get
        Set(value As Decimal)
            If _Rate = value Then Return
            _Rate = value
            RaisePropertyChanged("Rate")
        End Set
    End Property

    ''' <summary>
    ''' Likewise filled from detail_sum, not computed from the other amounts here.
    ''' </summary>
    Private _Total As Decimal
    Public Property Total As Decimal
        Get
            Return _Total
        End Get
        Set(value As Decimal)
            If _Total = value Then Return
            _Total = value
            RaisePropertyChanged("Total")
        End Set
    End Property

    Private _DeliveryCount As Integer
    Public Property DeliveryCount As Integer
        Get
            Return _DeliveryCount
        End Get
        Set(value As Integer)
            If _DeliveryCount = value Then Return
            _DeliveryCount = value
            RaisePropertyChanged("DeliveryCount")
        End Set
    End Property

    ''' <summary>
    ''' Compared with = like CarNumber, so Nothing and "" count as the same value; this and the
    ''' other two delivery properties are set only when SetHomeDelivery finds its columns.
    ''' </summary>
    Private _DeliveryName As String
    Public Property DeliveryName As String
        Get
            Return _DeliveryName
        End Get
        Set(value As String)
            If _DeliveryName = value Then Return
            _DeliveryName = value
            RaisePropertyChanged("DeliveryName")
        End Set
    End Property

    Private _DeliveryPrice As Decimal
    Public Property DeliveryPrice As Decimal
        Get
            Return _DeliveryPrice
        End Get
        Set(value As Decimal)
            If _DeliveryPrice = value Then Return
            _DeliveryPrice = value
            RaisePropertyChanged("DeliveryPrice")
        End Set
    End Property

End Class


''' <summary>
''' Builds the detail collections; neither method keeps any state between calls.
''' </summary>
Public NotInheritable Class DriverBillDetails
  ''' <summary>
  ''' Lists the slips that the selector returns for one driver from beginDate to endDate. The begin
  ''' date is cut to midnight with .Date and the end goes through DateEnd before the query is built;
  ''' DriverId is taken from the argument, not from the row, and CarNumber is filled only here, not
  ''' in GetHistories. With showNoCharge False, slips whose charges add up to zero are left out.
  ''' </summary>
  Public Shared Function Create(driverId As Integer,
                                beginDate As Date,
                                endDate As Date,
                                Optional showNoCharge As Boolean = True) As ObservableCollection(Of DriverBillDetail)


    Dim ret As New ObservableCollection(Of DriverBillDetail)

    Dim table As DataTable
    ' The facade is disposed before the loop, so the rows are read from the in-memory table after
    ' the connection is closed.
    Using sqlFacade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
      'SQLはStaticメソッド化
      table = sqlFacade.GetDataTable(DriverBillSelector.GetDriverBillDetail(beginDate.Date, endDate.DateEnd, driverId))
    End Using

    ' Each row gives exactly one detail before the filter; an empty result gives an empty
    ' collection.
    For Each row As DataRow In table.Rows
      Dim tmp As New DriverBillDetail With {
        .AccountDate = row.ToDateTime("account_date"),
        .Advance = row.ToDecimal("subtotal_advance"),
        .Agreed = row.ToDecimal("agreed_value"),
        .CarNumber = row.Item("car_number").ToString,
        .DeliverAddress = row.Item("deliver_address").ToString,
        .DeliverId = row.ToInt32("deliver_id"),
        .DeliverName = row.Item("deliver_name").ToString,
        .DriverAdvance = row.ToDecimal("advance"),
        .DriverId = driverId,
        .DriverSales = row.ToDecimal("driver_sales"),
        .Extra1 = row.ToDecimal("extra_charge1"),
        .Extra2 = row.ToDecimal("extra_charge2"),
        .Extra3 = row.ToDecimal("extra_charge3"),
        .Extra4 = row.ToDecimal("extra_charge4"),
        .ExtraSum = row.ToDecimal("extra_charge_sum"),
        .OrderCode = row.Item("denpyou_code").ToString,
        .OrderId = row.ToInt32("id"),
        .OrderTypeName = row.Item("denpyou_shubetsu").ToString,
        .Rate = row.ToDecimal("rate_original"),
        .ReceiptAddress = row.Item("receipt_address").ToString,
        .ReceiptId = row.ToInt32("receipt_id"),
        .ReceiptName = row.Item("receipt_name").ToString,
        .Sales = row.ToDecimal("subtotal_price"),
        .Total = row.ToDecimal("detail_sum")
      }
      ' Must run while the table still has its columns, since it checks them; that is why Reset
      ' comes only after the loop.
      SetHomeDelivery(tmp, table, row)

      ' Keeps every row when showNoCharge is True; otherwise drops a row whose agreed value,
      ' driver advance and extra sum add up to zero, such as 0 + 0 + 0 or 500 + 0 + (-500), but
      ' keeps 0 + 300 + 0. Sales and Advance play no part in this test.
      If showNoCharge OrElse (tmp.Agreed + tmp.DriverAdvance + tmp.ExtraSum <> 0) Then
        ret.Add(tmp)
      End If
    Next
    ' Clears the table's rows and columns once every value has been copied; the details hold their
    ' own values, so they are unaffected.
    table.Reset()

    Return ret
  End Function

  ''' <summary>
  ''' Same mapping as Create but for the stored bill given by billId: the driver comes from each
  ''' row's rider_id, and CarNumber is not set, so it stays Nothing.
  ''' </summary>
  Public Shared Function GetHistories(billId As Integer,
                                      Optional showNoCharge As Boolean = True) As ObservableCollection(Of DriverBillDetail)

    Dim ret As New ObservableCollection(Of DriverBillDetail)

    Dim table As DataTable
    Using sqlFacade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
      'SQLはStaticメソッド化
      table = sqlFacade.GetDataTable(DriverBillSelector.GetDriverBillHistoryDetail(billId))
    End Using

    For Each row As DataRow In table.Rows
      ' The column names are repeated in both methods, so a change to a column name has to be made
      ' in each loop.
      Dim tmp As New DriverBillDetail With {
        .AccountDate = row.ToDateTime("account_date"),
        .Advance = row.ToDecimal("subtotal_advance"),
        .Agreed = row.ToDecimal("agreed_value"),
        .DeliverAddress = row.Item("deliver_address").ToString,
        .DeliverId = row.ToInt32("deliver_id"),
        .DeliverName = row.Item("deliver_name").ToString,
        .DriverAdvance = row.ToDecimal("advance"),
        .DriverId = row.ToInt32("rider_id"),
        .DriverSales = row.ToDecimal("driver_sales"),
        .Extra1 = row.ToDecimal("extra_charge1"),
        .Extra2 = row.ToDecimal("extra_charge2"),
        .Extra3 = row.ToDecimal("extra_charge3"),
        .Extra4 = row.ToDecimal("extra_charge4"),
        .ExtraSum = row.ToDecimal("extra_charge_sum"),
        .OrderCode = row.Item("denpyou_code").ToString,
        .OrderId = row.ToInt32("id"),
        .OrderTypeName = row.Item("denpyou_shubetsu").ToString,
        .Rate = row.ToDecimal("rate_original"),
        .ReceiptAddress = row.Item("receipt_address").ToString,
        .ReceiptId = row.ToInt32("receipt_id"),
        .ReceiptName = row.Item("receipt_name").ToString,
        .Sales = row.ToDecimal("subtotal_price"),
        .Total = row.ToDecimal("detail_sum")
      }
      SetHomeDelivery(tmp, table, row)

      ' Same zero-charge filter as in Create.
      If showNoCharge OrElse (tmp.Agreed + tmp.DriverAdvance + tmp.ExtraSum <> 0) Then
        ret.Add(tmp)
      End If
    Next
    ' Reset only after the loop, for the same reason as in Create.
    table.Reset()

    Return ret
  End Function

  ''' <summary>The home deliveries of the slip, which the query gives when the system uses home delivery.</summary>
  Private Shared Sub SetHomeDelivery(detail As DriverBillDetail, table As DataTable, row As DataRow)
    ' Without a takuhaibin_mei column the delivery properties keep their defaults: DeliveryName
    ' Nothing, DeliveryCount and DeliveryPrice zero. Only this column is checked; takuhaibin_count
    ' and takuhaibin_price are read without their own check.
    If table.Columns.Contains("takuhaibin_mei") Then
      detail.DeliveryName = row.Item("takuhaibin_mei").ToString
      detail.DeliveryCount = row.ToInt32("takuhaibin_count")
      detail.DeliveryPrice = row.ToDecimal("takuhaibin_price")
    End If
  End Sub
End Class
