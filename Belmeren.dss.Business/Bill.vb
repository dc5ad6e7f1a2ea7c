' Holds one bill as a change-notifying object: a customer, six decimal amounts covering previous,
' adjustment, receipt, carry-over, charge and present figures, and a collection of order lines.
' Each Bill setter stores the new value and raises PropertyChanged only when the value actually
' differs. Listeners therefore hear about real changes only. BillOrder is a plain structure of
' auto-properties with no notification of its own.
Imports System.Collections.ObjectModel
''' <summary>
''' RaisePropertyChanged comes from the Livet NotificationObject base class.
''' </summary>
Public NotInheritable Class Bill : Inherits Livet.NotificationObject
#Region "Property"
    Private _Customer As BillCustomer
    Public Property Customer As BillCustomer
        <DebuggerNonUserCode()>
        Get
            Return _Customer
        End Get
        Set(value As BillCustomer)
            ' Object.Equals treats two Nothing values as equal and otherwise defers to the value's
            ' own Equals, so assigning the same customer again raises nothing.
            If Not Object.Equals(_Customer, value) Then
                _Customer = value
                ' The string must match the property name exactly, or bound listeners will not
                ' refresh.
                RaisePropertyChanged("Customer")
            End If
        End Set
    End Property

    Private _CarryOver As Decimal
    Public Property CarryOver As Decimal
        <DebuggerNonUserCode()>
        Get
            Return _CarryOver
        End Get
        Set(value As Decimal)
            ' Decimal equality ignores scale, so setting 1.00 while 1.0 is stored raises nothing
            ' and keeps the stored 1.0.
            If _CarryOver <> value Then
                _CarryOver = value
                RaisePropertyChanged("CarryOver")
            End If
        End Set
    End Property

    Private _PresentBalance As Decimal
    Public Property PresentBalance As Decimal
        <DebuggerNonUserCode()>
        Get
            Return _PresentBalance
        End Get
        Set(value As Decimal)
            If _PresentBalance <> value Then
                _PresentBalance = value
                RaisePropertyChanged("PresentBalance")
            End If
        End Set
    End Property

    Private _PresentCharge As Decimal
    Public Property PresentCharge As Decimal
        <DebuggerNonUserCode()>
        Get
            Return _PresentCharge
        End Get
        Set(value As Decimal)
            If _PresentCharge <> value Then
                _PresentCharge = value
                RaisePropertyChanged("PresentCharge")
            End If
        End Set
    End Property

    Private _PreviousAdjustment As Decimal
    Public Property PreviousAdjustment As Decimal
        <DebuggerNonUserCode()>
        Get
            Return _PreviousAdjustment
        End Get
        Set(value As Decimal)
            If _PreviousAdjustment <> value Then
                _PreviousAdjustment = value
                RaisePropertyChanged("PreviousAdjustment")
            End If
        End Set
    End Property

    Private _PreviousBalance As Decimal
    Public Property PreviousBalance As Decimal
        <DebuggerNonUserCode()>
        Get
            Return _PreviousBalance
        End Get
        Set(value As Decimal)
            If _PreviousBalance <> value Then
                _PreviousBalance = value
                RaisePropertyChanged("PreviousBalance")
            End If
        End Set
    End Property

    Private _PreviousReceipt As Decimal
    Public Property PreviousReceipt As Decimal
        <DebuggerNonUserCode()>
        Get
            Return _PreviousReceipt
        End Get
        Set(value As Decimal)
            If _PreviousReceipt <> value Then
                _PreviousReceipt = value
                RaisePropertyChanged("PreviousReceipt")
            End If
        End Set
    End Property

    Private _Orders As ObservableCollection(Of BillOrder)
    Public Property Orders As ObservableCollection(Of BillOrder)
        <DebuggerNonUserCode()>
        Get
            Return _Orders
        End Get
        Set(value As ObservableCollection(Of BillOrder))
            ' Only replacing the whole collection reaches this setter; adding or removing orders
            ' is reported by the collection's own CollectionChanged event instead.
            If Not Object.Equals(_Orders, value) Then
                _Orders = value
                RaisePropertyChanged("Orders")
            End If
        End Set
    End Property
#End Region

End Class

''' <summary>
''' Being a structure, each order is copied on assignment and when read from Orders, so changing an
''' order means writing a modified copy back into the collection.
''' </summary>
Public Structure BillOrder
    Public Property AccountDate As DateTime
    Public Property Count As String
    Public Property Client As String
    Public Property Deliver As String
    Public Property Note As String
    Public Property OrderCode As String
    Public Property OrderCodeAndPattern As String
    Public Property OrderId As Integer
    Public Property Receipt As String
    Public Property Receivers As String
    ''' <summary>
    ''' Advance, Discount, Sales, Tax and Total are decimals, while Count, Prices and PriceTypes are
    ''' kept as text.
    ''' </summary>
    Public Property Advance As Decimal
    Public Property Discount As Decimal
    Public Property Prices As String
    Public Property PriceTypes As String
    Public Property Sales As Decimal
    Public Property Tax As Decimal
    Public Property Total As Decimal

End Structure
