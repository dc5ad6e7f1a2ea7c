' Holds one delivery line for a driver as a bindable object whose setters raise change
' notifications only when the value actually differs. Count and UnitPrice are linked. Setting
' either one to a new value first announces that property, then recomputes Total as UnitPrice
' times Count, and Total raises its own notification. Total can also be assigned directly, but the
' next real change to Count or UnitPrice overwrites it.
Imports Belmeren.Database
Imports MySql.Data.MySqlClient

Public Class DriverDelivery
    Inherits Livet.NotificationObject

    Private _Count As Integer
    Public Property Count As Integer
        Get
            Return _Count
        End Get
        Set(value As Integer)
            ' The comparison before assigning stops a repeated value from raising events or
            ' recomputing Total. For example, setting Count to 3 twice updates Total only the
            ' first time.
            If _Count <> value Then
                _Count = value
                ' Count is announced before Total is recomputed, so handlers of Count still see
                ' the old Total. With UnitPrice 150 and Count changed from 2 to 3, Total becomes
                ' 450.
                Me.RaisePropertyChanged("Count")

                '合計金額
                Me.Total = Me.UnitPrice * _Count
            End If
        End Set
    End Property

    Private _DeliveryId As Integer
    Public Property DeliveryId As Integer
        Get
            Return _DeliveryId
        End Get
        Set(value As Integer)
            ' Object.Equals boxes both integers and compares their values, so this acts like the
            ' plain <> check in the Count setter.
            If Object.Equals(_DeliveryId, value) = False Then
                _DeliveryId = value
                Me.RaisePropertyChanged("DeliveryId")
            End If
        End Set
    End Property

    Private _DeliveryName As String
    Public Property DeliveryName As String
        Get
            Return _DeliveryName
        End Get
        Set(value As String)
            ' Object.Equals copes with a Nothing current value without throwing. It also treats
            ' Nothing and an empty string as different, so replacing Nothing with "" still raises
            ' DeliveryName.
            If Object.Equals(_DeliveryName, value) = False Then
                _DeliveryName = value
                Me.RaisePropertyChanged("DeliveryName")
            End If
        End Set
    End Property

    Private _DriverCode As String
    Public Property DriverCode As String
        Get
            Return _DriverCode
        End Get
        Set(value As String)
            If Object.Equals(_DriverCode, value) = False Then
                _DriverCode = value
                Me.RaisePropertyChanged("DriverCode")
            End If
        End Set
    End Property

    Private _DriverId As Integer
    Public Property DriverId As Integer
        Get
            Return _DriverId
        End Get
        Set(value As Integer)
            If _DriverId <> value Then
                _DriverId = value
                Me.RaisePropertyChanged("DriverId")
            End If
        End Set
    End Property

    Private _DriverName As String
    Public Property DriverName As String
        Get
            Return _DriverName
        End Get
        Set(value As String)
            If Object.Equals(_DriverName, value) = False Then
                _DriverName = value
                Me.RaisePropertyChanged("DriverName")
            End If
        End Set
    End Property

    Private _IsTax As Boolean
    Public Property IsTax As Boolean
        Get
            Return _IsTax
        End Get
        Set(value As Boolean)
            ' IsTax is only stored and announced here. Neither UnitPrice nor Total reads it.
            If _IsTax <> value Then
                _IsTax = value
                Me.RaisePropertyChanged("IsTax")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Count and UnitPrice setters derive this value, but it is public and can be set directly.
    ''' A value set that way lasts only until Count or UnitPrice next changes.
    ''' </summary>
    Private _Total As Decimal
    Public Property Total() As Decimal
        Get
            Return _Total
        End Get
        Set(ByVal value As Decimal)
            If _Total <> value Then
                _Total = value
                Me.RaisePropertyChanged("Total")
            End If
        End Set
    End Property

    Private _Unit As String
    Public Property Unit As String
        Get
            Return _Unit
        End Get
        Set(value As String)
            If Object.Equals(_Unit, value) = False Then
                _Unit = value
                Me.RaisePropertyChanged("Unit")
            End If
        End Set
    End Property

    Private _UnitPrice As Decimal
    Public Property UnitPrice() As Decimal
        Get
            Return _UnitPrice
        End Get
        Set(ByVal value As Decimal)
            If _UnitPrice <> value Then
                _UnitPrice = value
                ' This mirrors the Count setter. With Count 4 and UnitPrice moved from 100 to 120,
                ' Total goes from 400 to 480. A zero in either factor gives a Total of 0.
                Me.RaisePropertyChanged("UnitPrice")

                '合計金額
                Me.Total = _UnitPrice * Me.Count
            End If
        End Set
    End Property

    ''' <summary>
    ''' UnitSales has no part in the Total calculation, and changing it recomputes nothing.
    ''' </summary>
    Private _UnitSales As Decimal
    Public Property UnitSales() As Decimal
        Get
            Return _UnitSales
        End Get
        Set(ByVal value As Decimal)
            If _UnitSales <> value Then
                _UnitSales = value
                Me.RaisePropertyChanged("UnitSales")
            End If
        End Set
    End Property

End Class
