''' <summary>
''' Holds the amounts, dates and status for one order and driver (OrderNo, DriverId), notifying
''' listeners through Livet's RaisePropertyChanged. Nullable amount setters store Nothing as 0, so
''' the getters never return Nothing. Calculate, SetAgreed, SetRate and Clear write backing fields
''' directly and raise no notifications, so listeners are not told of those changes. SetAgreed and
''' SetRate keep Agreed and Rate in step with Sales. Setting Sales raises SalesChanged before
''' PropertyChanged.
''' </summary>
Public NotInheritable Class OrderDriver
    Inherits Livet.NotificationObject

    Public Property Advance As Decimal?
        Get

            Return _Advance
        End Get

        Set(value As Decimal?)
            ' A lifted comparison with Nothing yields Nothing, and GetValueOrDefault turns that
            ' into False. Assigning Nothing therefore always stores 0 and notifies, even when the
            ' field is already 0. Equal non-null values skip both steps.
            If Not (_Advance = value).GetValueOrDefault() Then
                _Advance = If(value, 0D)
                RaisePropertyChanged("Advance")
            End If
        End Set
    End Property

    ''' <summary>
    ''' These attributes hide the property from designer serialization and from the property grid,
    ''' as they do on the other attributed properties below.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Agreed As Decimal?
        Get

            Return _Agreed
        End Get

        Set(value As Decimal?)

            ' This setter has no equality check, so every assignment raises PropertyChanged, and
            ' Nothing is stored as 0.
            _Agreed = If(value, 0D)
            RaisePropertyChanged("Agreed")
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object so it can hold either a date or DBNull.Value, which is its initial value.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property DeliverDate As Object

        Get

            Return _DeliverDate
        End Get

        Set(value As Object)
            _DeliverDate = value
            RaisePropertyChanged("DeliverDate")
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property DeliveryStateBeginDate As Object

        Get

            Return _DeliveryStateBeginDate
        End Get

        Set(value As Object)
            _DeliveryStateBeginDate = value
            RaisePropertyChanged("DeliveryStateBeginDate")
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property DriverId As Integer

        Get

            Return _DriverId
        End Get

        Set(value As Integer)
            _DriverId = value
            RaisePropertyChanged("DriverId")
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Extra1 As Decimal?
        Get

            Return _extra1
        End Get

        Set(value As Decimal?)
            If Not (_extra1 = value).GetValueOrDefault() Then
                _extra1 = If(value, 0D)
                RaisePropertyChanged("Extra1")
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Extra2 As Decimal?
        Get

            Return _extra2
        End Get

        Set(value As Decimal?)
            If Not (_extra2 = value).GetValueOrDefault() Then
                _extra2 = If(value, 0D)
                RaisePropertyChanged("Extra2")
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Extra3 As Decimal?
        Get

            Return _extra3
        End Get

        Set(value As Decimal?)
            If Not (_extra3 = value).GetValueOrDefault() Then
                _extra3 = If(value, 0D)
                RaisePropertyChanged("Extra3")
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Extra4 As Decimal?
        Get

            Return _extra4
        End Get

        Set(value As Decimal?)
            If Not (_extra4 = value).GetValueOrDefault() Then
                _extra4 = If(value, 0D)
                RaisePropertyChanged("Extra4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike most amounts, OrderNo stays visible to the designer, and Clear leaves it untouched.
    ''' </summary>
    Public Property OrderNo As Integer
        Get

            Return _orderNo
        End Get

        Set(value As Integer)
            _orderNo = value
            RaisePropertyChanged("OrderNo")
        End Set
    End Property

    ''' <summary>
    ''' Clear sets this to Accepted, while a new instance starts at the enum's zero value.
    ''' </summary>
    Public Property OrderStatus As Mivetia.Common.SlipStatus
        Get

            Return _orderStatus
        End Get

        Set(value As Mivetia.Common.SlipStatus)
            _orderStatus = value
            RaisePropertyChanged("OrderStatus")
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property OrderStateBeginDate As Object

        Get

            Return _orderStateBeginDate
        End Get

        Set(value As Object)
            _orderStateBeginDate = value
            RaisePropertyChanged("OrderStateBeginDate")
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Rate As Decimal?
        Get

            Return _rate
        End Get

        Set(value As Decimal?)

            ' SetRate also writes this field, without notification.
            _rate = If(value, 0D)
            RaisePropertyChanged("Rate")
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Sales As Decimal?
        Get

            Return _sales
        End Get

        Set(value As Decimal?)
            ' Nothing is handled as in Advance. SalesChanged fires first, so its handlers run
            ' before PropertyChanged listeners. Neither Agreed nor Rate is recalculated here.
            If Not (_sales = value).GetValueOrDefault() Then
                _sales = If(value, 0D)

                RaiseEvent SalesChanged(Me, EventArgs.Empty)
                RaisePropertyChanged("Sales")
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Total As Decimal?
        Get

            Return _total
        End Get

        Set(value As Decimal?)

            _total = If(value, 0D)
            RaisePropertyChanged("Total")
        End Set
    End Property

    ''' <summary>
    ''' Raised only from the Sales setter, and only when the stored value changes or Nothing is
    ''' assigned.
    ''' </summary>
    Public Event SalesChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Sums Agreed and the four extras into Total, leaving out Advance and Sales. For example,
    ''' Agreed 5,000 with extras 500, 0, 0 and 200 gives 5,700.
    ''' </summary>
    Public Sub Calculate()
        _total = _Agreed + _extra1 + _extra2 + _extra3 + _extra4
    End Sub

    ''' <summary>
    ''' Nothing assigned to a Decimal field stores 0. Both state dates return to DBNull.Value and
    ''' DriverId to 0. OrderNo and DeliverDate keep their values.
    ''' </summary>
    Public Sub Clear()
        _Advance = Nothing
        _Agreed = Nothing
        _DeliveryStateBeginDate = DBNull.Value
        _DriverId = 0
        _extra1 = Nothing
        _extra2 = Nothing
        _extra3 = Nothing
        _extra4 = Nothing
        _orderStatus = Mivetia.Common.SlipStatus.Accepted
        _orderStateBeginDate = DBNull.Value
        _rate = Nothing
        _sales = Nothing
        _total = Nothing
    End Sub

    ''' <summary>
    ''' 売上額と料率から支払額を計算する。
    ''' </summary>
    Public Sub SetAgreed()
        ' When LockedAgreedValue is set, Agreed is treated as fixed and only Rate is recomputed
        ' from it. Otherwise Rate is fixed, and Agreed is derived by GetNumericFloor from Sales
        ' and Rate.
        If Forms2.SystemInfo.LockedAgreedValue Then
            SetRate()
        Else
            _Agreed = Tools.Utilities.CommonModule.GetNumericFloor(_sales, _rate)
        End If
    End Sub

    ''' <summary>
    ''' 売上額と支払額から料率を計算する。
    ''' </summary>
    Public Sub SetRate()
        ' With Sales at 0 the division is skipped, and Rate keeps its previous value.
        If _sales <> 0 Then
            ' Rate is a whole percentage rounded down. For example, Agreed 7,350 over Sales 10,000
            ' gives 73.5, which is floored to 73.
            Dim rt As Decimal = Math.Floor(_Agreed / _sales * 100D)

            ' Because rt is already whole, any result from 1,000 up is capped at 999.99. For
            ' example, Agreed 12,000 over Sales 1,000 gives 1,200, which is stored as 999.99.
            If rt <= 999.99D Then
                _rate = rt
            Else
                _rate = 999.99D
            End If
        End If
    End Sub

    ''' <summary>
    ''' The backing fields are non-nullable Decimal, so the setters convert Nothing to 0 and the
    ''' getters widen the value back to Decimal?.
    ''' </summary>
    Private _extra1 As Decimal = 0D
    Private _extra2 As Decimal = 0D
    Private _extra3 As Decimal = 0D
    Private _extra4 As Decimal = 0D
    Private _orderNo As Integer
    Private _orderStatus As Mivetia.Common.SlipStatus
    ''' <summary>
    ''' The date-like fields start as DBNull.Value rather than Nothing.
    ''' </summary>
    Private _orderStateBeginDate As Object = DBNull.Value
    Private _rate As Decimal = 0D
    Private _sales As Decimal = 0D
    Private _total As Decimal = 0D
    Private _Advance As Decimal = 0D
    Private _Agreed As Decimal = 0D
    Private _DeliverDate As Object = DBNull.Value
    Private _DeliveryStateBeginDate As Object = DBNull.Value
    Private _DriverId As Integer
End Class
